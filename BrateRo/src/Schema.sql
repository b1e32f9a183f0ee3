-- BrateRo's SQL Server tables: the columns that the data classes read and write.
CREATE TABLE [Products] (
    [ProductID] uniqueidentifier NOT NULL PRIMARY KEY,
    [ProductCode] varchar(50) NOT NULL,
    [ProductDescription] varchar(255) NOT NULL
);

CREATE TABLE [Vessels] (
    [VesselID] uniqueidentifier NOT NULL PRIMARY KEY,
    [VesselCode] varchar(50) NOT NULL,
    [VesselName] varchar(255) NOT NULL
);

CREATE TABLE [Materials] (
    [MaterialID] uniqueidentifier NOT NULL PRIMARY KEY,
    [MaterialCode] varchar(50) NOT NULL,
    [MaterialDescription] varchar(255) NOT NULL
);

CREATE TABLE [Ingredients] (
    [IngredientID] uniqueidentifier NOT NULL PRIMARY KEY,
    [Date] datetime2 NOT NULL,
    [VesselCode] varchar(50) NOT NULL,
    [ProductCode] varchar(50) NOT NULL,
    [ProcessOrderNo] varchar(50) NOT NULL,
    [MaterialCode] varchar(50) NOT NULL,
    [Status] varchar(50) NOT NULL,
    [BatchNumber] varchar(max) NOT NULL,
    [Exported] bit NOT NULL DEFAULT 0
);

CREATE TABLE [Users] (
    [UserID] uniqueidentifier NOT NULL PRIMARY KEY,
    [UserName] varchar(100) NOT NULL,
    [UserRole] varchar(50) NOT NULL,
    [PasswordHash] varbinary(64) NOT NULL,
    [PasswordSalt] varbinary(64) NOT NULL
);

CREATE TABLE [ProductMaterials] (
    [ProductID] uniqueidentifier NOT NULL,
    [MaterialID] uniqueidentifier NOT NULL,
    [ProductCode] varchar(50) NOT NULL,
    [MaterialCode] varchar(50) NOT NULL,
    PRIMARY KEY ([ProductID], [MaterialID])
);
