Imports Brivorio.Configuration
Imports Brivorio.Database

''' <summary>
''' The data layer on the SQL Server stand-in that scripts/test.sh starts with the installer's schema; the
''' connection string comes from SQL_CONNECTION_STRING into the program's own setting.
''' </summary>
Public Class DatabaseTests
    ''' <summary>
    ''' Each test points the connection-string setting at SQL_CONNECTION_STRING before opening any
    ''' context.
    ''' </summary>
    Public Sub New()
        Config.ConnectionString.Value = Environment.GetEnvironmentVariable("SQL_CONNECTION_STRING")
    End Sub

    <Fact>
    Public Sub CarteCadeau_InsertQueryUpdateDelete()
        Dim id = Guid.NewGuid()
        Using Context.OpenBrivorioDB()
            ' Insert(True) writes the gift card inside an open context, so the next context can
            ' read it.
            Call New CarteCadeau With {.CarteCadeauID = id, .FK_ItemTransactionID = Guid.NewGuid(), .Statut = 1}.Insert(True)
        End Using
        ' The context opened with True keeps the Statut change made inside it, since the next
        ' context reads 2.
        Using Context.NewBrivorioDB(True)
            Dim carte = CarteCadeau.GetByCarteCadeauID(id)
            Assert.Equal(CByte(1), carte.Statut)
            carte.Statut = 2
        End Using
        Using Context.NewBrivorioDB()
            Dim carte = CarteCadeau.GetByCarteCadeauID(id)
            Assert.Equal(CByte(2), carte.Statut)
            ' The delete is written at once, so the same context already finds no row.
            carte.Delete(True)
            Assert.Null(CarteCadeau.GetByCarteCadeauID(id))
        End Using
    End Sub

    <Fact>
    Public Sub CNFDataContext_FindsFoodByID()
        ' This setting is written before any CNF context is opened.
        Config.ServeurActivationHost.Value = "127.0.0.1"
        ' The ID is random and positive, so its negative, looked up below, is never an inserted
        ' food.
        Dim id = New Random().Next(1, Integer.MaxValue)
        ' The queued food row can be read by the next context, so the True flag makes the insert
        ' persist.
        Using Context.OpenCNFDB(True)
            Context.CNFDB.FOOD_NAMETable.InsertOnSubmit(New FOOD_NAME With {.FoodID = id, .FoodCode = 1, .FoodGroupID = 9,
                .FoodDescription = "Apple, raw", .FoodDescriptionF = "Pomme, crue", .FoodDateOfEntry = New Date(2020, 1, 2)})
        End Using
        Using Context.OpenCNFDB()
            Dim food = FOOD_NAME.GetByFoodID(id)
            Assert.Equal("Pomme, crue", food.FoodDescriptionF)
            Assert.Equal(New Date(2020, 1, 2), food.FoodDateOfEntry)
            Assert.Null(FOOD_NAME.GetByFoodID(-id))
        End Using
    End Sub
End Class
