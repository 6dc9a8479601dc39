-- The Canadian Nutrient File database (CNF), served with the activation server on port 1202.
CREATE DATABASE [CNF]
GO
USE [CNF]
GO
CREATE TABLE [dbo].[FOOD_GROUP] (
    [FoodGroupID] int NOT NULL,
    [FoodGroupCode] int NOT NULL,
    [FoodGroupName] varchar(100) NOT NULL,
    [FoodGroupNameF] varchar(100) NOT NULL,
    PRIMARY KEY ([FoodGroupID])
)
GO
CREATE TABLE [dbo].[FOOD_NAME] (
    [FoodID] int NOT NULL,
    [FoodCode] int NOT NULL,
    [FoodGroupID] int NOT NULL,
    [FoodSourceID] int NULL,
    [FoodDescription] varchar(200) NOT NULL,
    [FoodDescriptionF] varchar(200) NOT NULL,
    [FoodDateOfEntry] date NOT NULL,
    [FoodDateOfPublication] date NULL,
    [CountryCode] int NULL,
    [ScientificName] varchar(100) NULL,
    PRIMARY KEY ([FoodID])
)
GO
CREATE TABLE [dbo].[CONVERSION_FACTOR] (
    [FoodID] int NOT NULL,
    [MeasureID] int NOT NULL,
    [ConversionFactorValue] decimal(10, 5) NOT NULL,
    [ConvFactorDateOfEntry] date NOT NULL
)
GO
CREATE TABLE [dbo].[FOOD_SOURCE] (
    [FoodSourceID] int NOT NULL,
    [FoodSourceCode] int NOT NULL,
    [FoodSourceDescription] varchar(200) NOT NULL,
    [FoodSourceDescriptionF] varchar(200) NOT NULL,
    PRIMARY KEY ([FoodSourceID])
)
GO
CREATE TABLE [dbo].[MEASURE_NAME] (
    [MeasureID] int NOT NULL,
    [MeasureDescription] varchar(100) NOT NULL,
    [MeasureDescriptionF] varchar(100) NOT NULL,
    PRIMARY KEY ([MeasureID])
)
GO
CREATE TABLE [dbo].[NUTRIENT_AMOUNT] (
    [FoodID] int NOT NULL,
    [NutrientID] int NOT NULL,
    [NutrientValue] decimal(10, 5) NOT NULL,
    [StandardError] decimal(10, 5) NULL,
    [NumberofObservations] int NULL,
    [NutrientSourceID] int NOT NULL,
    [NutrientDateOfEntry] date NOT NULL
)
GO
CREATE TABLE [dbo].[NUTRIENT_NAME] (
    [NutrientID] int NOT NULL,
    [NutrientCode] int NOT NULL,
    [NutrientSymbol] varchar(20) NOT NULL,
    [NutrientUnit] varchar(10) NOT NULL,
    [NutrientName] varchar(100) NOT NULL,
    [NutrientNameF] varchar(100) NOT NULL,
    [Tagname] varchar(10) NULL,
    [NutrientDecimals] int NOT NULL,
    PRIMARY KEY ([NutrientID])
)
GO
CREATE TABLE [dbo].[NUTRIENT_SOURCE] (
    [NutrientSourceID] int NOT NULL,
    [NutrientSourceCode] int NOT NULL,
    [NutrientSourceDescription] varchar(200) NOT NULL,
    [NutrientSourceDescriptionF] varchar(200) NULL,
    PRIMARY KEY ([NutrientSourceID])
)
GO
CREATE TABLE [dbo].[REFUSE_AMOUNT] (
    [FoodID] int NULL,
    [RefuseID] int NOT NULL,
    [RefuseAmount] int NOT NULL,
    [RefuseDateOfEntry] date NOT NULL
)
GO
CREATE TABLE [dbo].[REFUSE_NAME] (
    [RefuseID] int NOT NULL,
    [RefuseDescription] varchar(100) NOT NULL,
    [RefuseDescriptionF] varchar(100) NOT NULL,
    PRIMARY KEY ([RefuseID])
)
GO
CREATE TABLE [dbo].[YIELD_AMOUNT] (
    [FoodID] int NOT NULL,
    [YieldID] int NOT NULL,
    [YieldAmount] int NOT NULL,
    [YieldDateofEntry] date NOT NULL
)
GO
CREATE TABLE [dbo].[YIELD_NAME] (
    [YieldID] int NOT NULL,
    [YieldDescription] varchar(100) NOT NULL,
    [YieldDescriptionF] varchar(100) NOT NULL,
    PRIMARY KEY ([YieldID])
)
GO
