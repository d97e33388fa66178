-- run.sh builds App_Data/WorkOrders.db from this.
CREATE TABLE TaxCode (Code TEXT PRIMARY KEY, Rate DECIMAL NOT NULL);

CREATE TABLE WorkOrder (
    WO_ID INTEGER PRIMARY KEY,
    Status TEXT NOT NULL,
    ContactEmail TEXT,
    EntryUser TEXT,
    LastMaintUser TEXT,
    Signature TEXT,
    PartsQty DECIMAL, PartsAmt DECIMAL,
    LaborDesc TEXT, LaborHours DECIMAL, LaborAmt DECIMAL,
    AddlQty DECIMAL, AddlAmt DECIMAL,
    DiscPct DECIMAL,
    TaxCode TEXT REFERENCES TaxCode (Code),
    PmntCode TEXT, PmntsRcvd DECIMAL,
    TermsCode TEXT
);

INSERT INTO TaxCode VALUES ('STD', 7.25);

INSERT INTO WorkOrder VALUES
    (1001, 'Open', 'pat.lee@example.com', 'jsmith', 'mjones', 'Pat Lee',
     3, 120, 'Furnace repair', 2.5, 187.5, 1, 25, 10, 'STD', 'CHECK', 100, 'NET30'),
    (1002, 'Open', NULL, 'jsmith', 'jsmith', NULL,
     2, 40, 'Inspection', 1, 75, 0, 0, 0, 'STD', 'NONE', 0, 'COD');
