-- The log of material transfers, in database Sayac_Database on instance (local)\DralaLio.
CREATE TABLE Table1 (
    [LastValue] int,
    [DateTime] datetime,
    [Harman_No] nvarchar(50),
    [Pompa_No] nvarchar(10),
    [Sayac_No] nvarchar(10),
    [Tank_No] nvarchar(10),
    [Talep_Kg] int,
    [Transfer_Kg] int,
    [DateTime_Son] datetime
);
