-- The databases of a Brivorio server.
CREATE DATABASE [dramefen]
GO
CREATE DATABASE [dramefenBI]
GO
CREATE DATABASE [inventorydb]
GO
CREATE DATABASE [les3piliers]
GO
CREATE DATABASE [AppAdmin]
GO
