-- POSDB.sdf: the bills the program keeps itself (offline bills and POS sales), an SQLite file
-- beside the program. Build: sqlite3 POSDB.sdf < POSDB.sql
-- Declared types give the .NET types under Mono.Data.Sqlite: INT Int32, NVARCHAR String,
-- BIT Boolean, DECIMAL(18, 6) Decimal, DATETIME DateTime; JID is the identity key.
-- PBasicData.sdf carries the same bill tables (PosUpGrade compares both): run this file there too.

CREATE TABLE TOrderBill (
    JID INTEGER PRIMARY KEY AUTOINCREMENT,
    JBillType INT,
    JBillCode NVARCHAR(30),
    JCustomBillCode NVARCHAR(50),
    JBillDate DATETIME,
    JDeptID INT,
    JStockID INT,
    JMobile INT,
    JSupClientID INT,
    JHandleID INT,
    JInputrID INT,
    JChkrID INT,
    JUseID INT,
    JClientDisc DECIMAL(18, 6),
    JBillAmt DECIMAL(18, 6),
    JMemo NVARCHAR(200)
);

CREATE TABLE TOrderGrid (
    JID INTEGER PRIMARY KEY AUTOINCREMENT,
    JBillID INT,
    JOrderID INT,
    JGoodsID INT,
    JGoodsCode NVARCHAR(30),
    JGoodsName NVARCHAR(100),
    JModel NVARCHAR(50),
    JBarCode NVARCHAR(30),
    JUnit NVARCHAR(20),
    JMultiUnitID INT,
    JTransRate DECIMAL(18, 6),
    JMultiUnitText NVARCHAR(50),
    JGridQty DECIMAL(18, 6),
    JPointSalePrice DECIMAL(18, 6),
    JGridPrice DECIMAL(18, 6),
    JDiscRate DECIMAL(18, 6),
    JGridAmt DECIMAL(18, 6),
    JMemo NVARCHAR(200)
);

CREATE TABLE TOrderGridAux (
    JID INTEGER PRIMARY KEY AUTOINCREMENT,
    JBillID INT,
    JGridOrderID INT,
    JGoodsID INT,
    JAuxAttID1 INT,
    JAuxAttID2 INT,
    JClassCode1 NVARCHAR(20),
    JClassName1 NVARCHAR(50),
    JClassCode2 NVARCHAR(20),
    JClassName2 NVARCHAR(50),
    JAttOrderID INT,
    JAuxQty DECIMAL(18, 6)
);

CREATE TABLE TStockIOBill (
    JID INTEGER PRIMARY KEY AUTOINCREMENT,
    JBillType INT,
    JBillCode NVARCHAR(30),
    JCustomBillCode NVARCHAR(50),
    JBillDate DATETIME,
    JDeptID INT,
    JStockID INT,
    JMobile INT,
    JSupClientID INT,
    JHandleID INT,
    JInputrID INT,
    JChkrID INT,
    JUseID INT,
    JGridType INT,
    JPurchSaleMethod INT,
    JOperType INT,
    JSecondDeptID INT,
    JMoveInStockID INT,
    JRedKey BIT,
    JClientDisc DECIMAL(18, 6),
    JBillAmt DECIMAL(18, 6),
    JMemo NVARCHAR(200)
);

CREATE TABLE TStockIOGrid (
    JID INTEGER PRIMARY KEY AUTOINCREMENT,
    JBillID INT,
    JOrderID INT,
    JGoodsID INT,
    JGoodsCode NVARCHAR(30),
    JGoodsName NVARCHAR(100),
    JModel NVARCHAR(50),
    JBarCode NVARCHAR(30),
    JUnit NVARCHAR(20),
    JMultiUnitID INT,
    JTransRate DECIMAL(18, 6),
    JMultiUnitText NVARCHAR(50),
    JGridQty DECIMAL(18, 6),
    JPointSalePrice DECIMAL(18, 6),
    JGridPrice DECIMAL(18, 6),
    JDiscRate DECIMAL(18, 6),
    JGridAmt DECIMAL(18, 6),
    JMemo NVARCHAR(200)
);

CREATE TABLE TStockIOGridAux (
    JID INTEGER PRIMARY KEY AUTOINCREMENT,
    JBillID INT,
    JGridOrderID INT,
    JGoodsID INT,
    JAuxAttID1 INT,
    JAuxAttID2 INT,
    JClassCode1 NVARCHAR(20),
    JClassName1 NVARCHAR(50),
    JClassCode2 NVARCHAR(20),
    JClassName2 NVARCHAR(50),
    JAttOrderID INT,
    JAuxQty DECIMAL(18, 6)
);

-- No JBillCode or JMobile here: the ticket then prints JSequenceID and JMachineID.
CREATE TABLE TPosBill (
    JID INTEGER PRIMARY KEY AUTOINCREMENT,
    JMachineID INT,
    JSequenceID INT,
    JBillDate DATETIME,
    JStockID INT,
    JInputrID INT,
    JCustomID INT,
    JGridType INT,
    JNeedCollect BIT,
    JBillAmt DECIMAL(18, 6)
);

-- No JGoodsCode, JGoodsName, JGridPrice or JUnit: PosInterface adds them to its grid itself.
CREATE TABLE TPosGrid (
    JID INTEGER PRIMARY KEY AUTOINCREMENT,
    JBillID INT,
    JGoodsID INT,
    JMultiUnitID INT,
    JTransRate DECIMAL(18, 6),
    JGridQty DECIMAL(18, 6),
    JPointSalePrice DECIMAL(18, 6),
    JGridAmt DECIMAL(18, 6)
);

CREATE TABLE TBillNumber (
    JID INTEGER PRIMARY KEY AUTOINCREMENT,
    JDeptID INT,
    JBillInfoID INT,
    JYear INT,
    JMonthNO INT,
    JBillLastNO INT
);
