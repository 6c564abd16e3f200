-- Trader: schema and seed rows of the program's database, loaded by stubs/sqlserver/start
-- (MariaDB with sql_mode=MSSQL and lower_case_table_names=1).

CREATE TABLE [tblSettings] (
  [KeyName] VARCHAR(50) NOT NULL,
  [ValueName] VARCHAR(100) NULL,
  [SystemName] VARCHAR(100) NOT NULL DEFAULT ''
);

CREATE TABLE [tblUserRights] (
  [UserID] INT NOT NULL,
  [FormName] VARCHAR(50) NOT NULL,
  [Mode] INT NOT NULL,
  PRIMARY KEY ([UserID], [FormName], [Mode])
);

CREATE TABLE [tblList] (
  [ListID] INT NOT NULL PRIMARY KEY,
  [List] VARCHAR(100) NULL,
  [Active] VARCHAR(5) NULL DEFAULT 'True'
);

CREATE TABLE [tblAccountGroup] (
  [AccountGroupID] INT NOT NULL PRIMARY KEY,
  [AccountGroup] VARCHAR(100) NOT NULL
);

CREATE TABLE [tblLedger] (
  [LedgerId] INT NOT NULL PRIMARY KEY,
  [LedgerName] VARCHAR(100) NOT NULL,
  [AliasName] VARCHAR(100) NULL DEFAULT '',
  [AccountGroupID] INT NULL DEFAULT 0,
  [AccountGroup] VARCHAR(100) NULL DEFAULT '',
  [Type] VARCHAR(5) NULL DEFAULT 'Dr',
  [OpBalance] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [CreditLimit] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [CreditDays] INT NULL DEFAULT 0,
  [Address] VARCHAR(250) NULL DEFAULT '',
  [PhoneNo] VARCHAR(50) NULL DEFAULT '',
  [MobileNo] VARCHAR(50) NULL DEFAULT '',
  [EmailId] VARCHAR(100) NULL DEFAULT '',
  [GSTIN] VARCHAR(20) NULL DEFAULT '',
  [AreaID] INT NULL DEFAULT 1,
  [Area] VARCHAR(100) NULL DEFAULT '<NONE>',
  [Description] VARCHAR(250) NULL DEFAULT '',
  [Country] VARCHAR(50) NULL DEFAULT 'India',
  [State] VARCHAR(50) NULL DEFAULT '',
  [PriceListID] INT NULL DEFAULT 0,
  [PriceList] VARCHAR(100) NULL DEFAULT '<NONE>',
  [CS] VARCHAR(5) NULL DEFAULT 'False',
  [Active] VARCHAR(5) NULL DEFAULT 'True'
);

CREATE TABLE [tblAccounts] (
  [AccountID] INT NOT NULL PRIMARY KEY,
  [VchNo] VARCHAR(50) NULL DEFAULT '',
  [TrType] VARCHAR(50) NULL DEFAULT '',
  [TrDate] DATETIME NULL,
  [DrLID] INT NULL DEFAULT 0,
  [DrCr] VARCHAR(5) NULL DEFAULT '',
  [CrLID] INT NULL DEFAULT 0,
  [Particulars] VARCHAR(250) NULL DEFAULT '',
  [Particulars1] VARCHAR(250) NULL DEFAULT '',
  [Particulars2] VARCHAR(250) NULL DEFAULT '',
  [AmountD] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [AmountC] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [VchId] INT NULL DEFAULT 0,
  [Set] INT NULL DEFAULT 0
);

CREATE TABLE [tblAccountsVoucherDetails] (
  [VchId] INT NOT NULL DEFAULT 0,
  [DrLId] INT NULL DEFAULT 0,
  [DrLedger] VARCHAR(100) NULL DEFAULT '',
  [CrLId] INT NULL DEFAULT 0,
  [CrLedger] VARCHAR(100) NULL DEFAULT ''
);

CREATE TABLE [tblJournalDetails] (
  [VchId] INT NOT NULL DEFAULT 0,
  [DrLId] INT NULL DEFAULT 0,
  [DrLedger] VARCHAR(100) NULL DEFAULT '',
  [CrLId] INT NULL DEFAULT 0,
  [CrLedger] VARCHAR(100) NULL DEFAULT ''
);

CREATE TABLE [tblEmployeeMaster] (
  [EmpID] INT NOT NULL PRIMARY KEY,
  [EmpCode] VARCHAR(50) NULL DEFAULT '',
  [Designation] VARCHAR(50) NULL DEFAULT ''
);

CREATE TABLE [tblItemMaster] (
  [ItemID] INT NOT NULL PRIMARY KEY,
  [ItemCode] VARCHAR(50) NOT NULL,
  [ItemName] VARCHAR(100) NOT NULL,
  [BarCodeType] VARCHAR(20) NULL DEFAULT 'Normal',
  [BatchCode] VARCHAR(50) NULL DEFAULT '',
  [MRP] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [PRate] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [CRate] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [SRate] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [SIncl] VARCHAR(5) NULL DEFAULT 'False',
  [Expiry] VARCHAR(5) NULL DEFAULT 'False',
  [Active] VARCHAR(5) NULL DEFAULT 'True'
);

CREATE TABLE [tblBatch] (
  [BatchId] INT NOT NULL PRIMARY KEY,
  [BatchType] VARCHAR(20) NULL DEFAULT 'Normal',
  [AN] INT NULL DEFAULT 0,
  [BatchCode] VARCHAR(50) NULL DEFAULT '',
  [ItemID] INT NULL DEFAULT 0,
  [PRate] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [CRate] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [SRate] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [MRP] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [Active] VARCHAR(5) NULL DEFAULT 'True',
  [ItemCode] VARCHAR(50) NULL DEFAULT '',
  [ItemName] VARCHAR(100) NULL DEFAULT '',
  [Rack] VARCHAR(50) NULL DEFAULT '',
  [iActive] VARCHAR(5) NULL DEFAULT 'True',
  [ExpDate] VARCHAR(30) NULL DEFAULT ''
);

CREATE TABLE [tblStockHistory] (
  [StockHisId] INT NOT NULL PRIMARY KEY,
  [VchType] VARCHAR(50) NULL DEFAULT '',
  [VchDate] DATETIME NULL,
  [RefId] INT NULL DEFAULT 0,
  [ItemID] INT NULL DEFAULT 0,
  [BatchId] INT NULL DEFAULT 0,
  [BatchType] VARCHAR(20) NULL DEFAULT '',
  [BatchCode] VARCHAR(50) NULL DEFAULT '',
  [QtyIN] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [QtyOut] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [FreeQtyIN] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [FreeQtyOut] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [PRate] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [CRate] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [SRate] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [MRP] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [ExpDate] VARCHAR(30) NULL DEFAULT '',
  [PValue] DECIMAL(18,2) NOT NULL DEFAULT 0
);

CREATE TABLE [tblSales] (
  [InvId] INT NOT NULL PRIMARY KEY,
  [InvNo] VARCHAR(50) NULL DEFAULT '',
  [InvDate] DATETIME NULL,
  [VchType] VARCHAR(50) NULL DEFAULT '',
  [LedgerId] INT NULL DEFAULT 0,
  [Party] VARCHAR(100) NULL DEFAULT ''
);

CREATE TABLE [tblPurchase] (
  [VchId] INT NOT NULL PRIMARY KEY,
  [VchNo] VARCHAR(50) NULL DEFAULT '',
  [VchDate] DATETIME NULL,
  [VchType] VARCHAR(50) NULL DEFAULT '',
  [LedgerId] INT NULL DEFAULT 0,
  [Party] VARCHAR(100) NULL DEFAULT ''
);

CREATE TABLE [tblStockJournal] (
  [VchId] INT NOT NULL PRIMARY KEY,
  [VchNo] VARCHAR(50) NULL DEFAULT '',
  [VchDate] DATETIME NULL,
  [VchType] VARCHAR(50) NULL DEFAULT '',
  [LedgerId] INT NULL DEFAULT 0,
  [Party] VARCHAR(100) NULL DEFAULT ''
);

CREATE TABLE [tblProduction] (
  [VchId] INT NOT NULL PRIMARY KEY,
  [VchNo] VARCHAR(50) NULL DEFAULT '',
  [AN] INT NULL DEFAULT 0,
  [VchDate] DATETIME NULL,
  [QtyIN] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [QtyOut] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [Amount] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [Narration] VARCHAR(250) NULL DEFAULT '',
  [SalesManId] INT NULL DEFAULT 0,
  [SalesMan] VARCHAR(100) NULL DEFAULT '',
  [UserId] INT NULL DEFAULT 0,
  [Date] DATETIME NULL
);

CREATE TABLE [tblSalesItem] (
  [VchId] INT NOT NULL,
  [SlNo] INT NOT NULL,
  [BatchId] INT NULL DEFAULT 0,
  [BatchType] VARCHAR(20) NULL DEFAULT '',
  [BatchCode] VARCHAR(50) NULL DEFAULT '',
  [ItemID] INT NULL DEFAULT 0,
  [ItemCode] VARCHAR(50) NULL DEFAULT '',
  [ItemName] VARCHAR(100) NULL DEFAULT '',
  [Qty] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [PRate] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [CRate] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [SRate] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [MRP] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [Amount] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [ExpDate] VARCHAR(30) NULL DEFAULT '',
  [blnExp] VARCHAR(30) NULL DEFAULT '',
  PRIMARY KEY ([VchId], [SlNo])
);

CREATE TABLE [tblPurchaseItem] (
  [VchId] INT NOT NULL,
  [SlNo] INT NOT NULL,
  [BatchId] INT NULL DEFAULT 0,
  [BatchType] VARCHAR(20) NULL DEFAULT '',
  [BatchCode] VARCHAR(50) NULL DEFAULT '',
  [ItemID] INT NULL DEFAULT 0,
  [ItemCode] VARCHAR(50) NULL DEFAULT '',
  [ItemName] VARCHAR(100) NULL DEFAULT '',
  [Qty] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [PRate] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [CRate] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [SRate] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [MRP] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [Amount] DECIMAL(18,2) NOT NULL DEFAULT 0,
  [ExpDate] VARCHAR(30) NULL DEFAULT '',
  [blnExp] VARCHAR(30) NULL DEFAULT '',
  PRIMARY KEY ([VchId], [SlNo])
);

-- Seed rows
INSERT INTO [tblSettings] ([KeyName],[ValueName],[SystemName]) VALUES
  ('BarCode','False',''), ('AdvancedSearch','False',''), ('GExpiry','False',''),
  ('GBlockNegativeStock','False',''), ('GQtyRound','2',''), ('GPriceRound','2',''),
  ('GCurrencyRound','2',''), ('GPrefixBatch','',''), ('GCompanyState','Kerala','');

INSERT INTO [tblUserRights] ([UserID],[FormName],[Mode]) VALUES
  (1,'List',1), (1,'List',2), (1,'Ledger',1), (1,'Ledger',2), (1,'AccountGroup',1), (1,'AccountGroup',2),
  (1,'Item',1), (1,'Item',2), (1,'Production',1), (1,'Production',2);

INSERT INTO [tblAccountGroup] ([AccountGroupID],[AccountGroup]) VALUES
  (1,'CAPITAL ACCOUNT'), (2,'LOANS (LIABILITY)'),
  (3,'CURRENT LIABILITIES'), (4,'DUTIES & TAXES'),
  (5,'SUNDRY CREDITORS'), (6,'FIXED ASSETS'), (7,'INVESTMENTS'),
  (8,'CURRENT ASSETS'), (9,'SUNDRY DEBTORS'), (10,'CASH-IN-HAND'),
  (11,'STOCK-IN-HAND'), (12,'SALES ACCOUNTS'), (13,'PURCHASE ACCOUNTS'),
  (14,'DIRECT INCOME'), (15,'DIRECT EXPENSE'), (16,'BANK ACCOUNTS'),
  (17,'SALES & PURCHASE RETURN'), (18,'INDIRECT INCOME'),
  (19,'INDIRECT EXPENSE');

INSERT INTO [tblLedger] ([LedgerId],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type],[OpBalance],[CreditLimit],[CreditDays],[Address],[PhoneNo],[MobileNo],[EmailId],[GSTIN],[AreaID],[Area],[Description],[Country],[State],[PriceListID],[PriceList],[CS],[Active]) VALUES
  (1,'CASH','CASH',10,'CASH-IN-HAND','Dr',0,0,0,'','','','','',1,'<NONE>','','India','Kerala',0,'<NONE>','False','True'),
  (2,'BANK','BANK',16,'BANK ACCOUNTS','Dr',0,0,0,'','','','','',1,'<NONE>','','India','Kerala',0,'<NONE>','False','True'),
  (3,'SALES','SALES',12,'SALES ACCOUNTS','Cr',0,0,0,'','','','','',1,'<NONE>','','India','Kerala',0,'<NONE>','False','True'),
  (4,'PURCHASE','PURCHASE',13,'PURCHASE ACCOUNTS','Dr',0,0,0,'','','','','',1,'<NONE>','','India','Kerala',0,'<NONE>','False','True'),
  (5,'SALES RETURN','SALES RETURN',17,'SALES & PURCHASE RETURN','Dr',0,0,0,'','','','','',1,'<NONE>','','India','Kerala',0,'<NONE>','False','True'),
  (6,'PURCHASE RETURN','PURCHASE RETURN',17,'SALES & PURCHASE RETURN','Cr',0,0,0,'','','','','',1,'<NONE>','','India','Kerala',0,'<NONE>','False','True'),
  (7,'CGST','CGST',4,'DUTIES & TAXES','Cr',0,0,0,'','','','','',1,'<NONE>','','India','Kerala',0,'<NONE>','False','True'),
  (8,'SGST','SGST',4,'DUTIES & TAXES','Cr',0,0,0,'','','','','',1,'<NONE>','','India','Kerala',0,'<NONE>','False','True'),
  (9,'IGST','IGST',4,'DUTIES & TAXES','Cr',0,0,0,'','','','','',1,'<NONE>','','India','Kerala',0,'<NONE>','False','True'),
  (10,'DISCOUNT ALLOWED','DISCOUNT ALLOWED',19,'INDIRECT EXPENSE','Dr',0,0,0,'','','','','',1,'<NONE>','','India','Kerala',0,'<NONE>','False','True'),
  (11,'DISCOUNT RECEIVED','DISCOUNT RECEIVED',18,'INDIRECT INCOME','Cr',0,0,0,'','','','','',1,'<NONE>','','India','Kerala',0,'<NONE>','False','True'),
  (12,'ROUND OFF','ROUND OFF',19,'INDIRECT EXPENSE','Dr',0,0,0,'','','','','',1,'<NONE>','','India','Kerala',0,'<NONE>','False','True'),
  (101,'CAPITAL','CAPITAL',1,'CAPITAL ACCOUNT','Cr',0,0,0,'','','','','',1,'<NONE>','','India','Kerala',0,'<NONE>','False','True');
