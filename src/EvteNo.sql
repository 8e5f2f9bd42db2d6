-- EvteNo database: the Transactions table that clsDatabaseFunctions reads and writes.
CREATE TABLE Transactions (
    TransactionID int IDENTITY(1,1) PRIMARY KEY,
    UserCode nvarchar(50),
    ItemCode nvarchar(50),
    DateTimeStamp datetime,
    TransactionType int,
    IsSent bit,
    IsError bit,
    TransactionTypeName nvarchar(50)
);
