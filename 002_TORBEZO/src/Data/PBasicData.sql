-- PBasicData.sdf: the base data the program downloads from the server and reads offline, an
-- SQLite file beside the program. Build: sqlite3 PBasicData.sdf < PBasicData.sql
-- Declared types give the .NET types under Mono.Data.Sqlite: INT Int32, NVARCHAR String,
-- BIT Boolean, DECIMAL(18, 6) Decimal, DATETIME DateTime.
-- Names starting with V are views on the server; here they are plain tables, except
-- VGoodsMultiUnit, a view over TGoods and TMultiUnit.

CREATE TABLE TUser (
    JID INT NOT NULL PRIMARY KEY,
    JUserCode NVARCHAR(20),
    JUserName NVARCHAR(50),
    JPassword NVARCHAR(50),
    JUserGroupID INT,
    JNoUse INT,
    JPDAChangePrice BIT
);

CREATE TABLE TSystemPara (
    JID INT NOT NULL PRIMARY KEY,
    JPara INT
);

-- JParaOrderID 1: stock of the machine, 60: need-collect flag, 51: ticket template in
-- JParaText with the line width in JPara.
CREATE TABLE TPosPara (
    JID INT NOT NULL PRIMARY KEY,
    JMachineID INT,
    JParaOrderID INT,
    JPara INT,
    JParaText NVARCHAR(4000)
);

CREATE TABLE TDepartment (
    JID INT NOT NULL PRIMARY KEY,
    JClassCode NVARCHAR(20),
    JClassName NVARCHAR(50),
    JFunctionID INT,
    JParentID INT,
    JDeptType INT,
    JIndieDeptID INT
);

CREATE TABLE TStock (
    JID INT NOT NULL PRIMARY KEY,
    JClassCode NVARCHAR(20),
    JClassName NVARCHAR(50),
    JDeptID INT
);

-- JFunctionID 30600: goods classes; 30700/30800: client/supplier classes.
CREATE TABLE TBasicSort (
    JID INT NOT NULL PRIMARY KEY,
    JClassCode NVARCHAR(20),
    JClassName NVARCHAR(50),
    JParentID INT,
    JFunctionID INT,
    JPriceAttID INT,
    JFunctionType INT
);

CREATE TABLE TGoods (
    JID INT NOT NULL PRIMARY KEY,
    JGoodsCode NVARCHAR(30),
    JGoodsName NVARCHAR(100),
    JModel NVARCHAR(50),
    JUnit NVARCHAR(20),
    JClassID INT,
    JBarCode NVARCHAR(30),
    JPyCode NVARCHAR(30),
    JPlace NVARCHAR(50),
    JMemo NVARCHAR(200),
    JNoUse BIT,
    JAuxClassID1 INT,
    JAuxClassID2 INT,
    JUseAuxID INT,
    JPointSalePrice DECIMAL(18, 6),
    JSale3Price DECIMAL(18, 6),
    JSale4Price DECIMAL(18, 6),
    JSale5Price DECIMAL(18, 6),
    JSale6Price DECIMAL(18, 6),
    JSale7Price DECIMAL(18, 6),
    JWholesalePrice DECIMAL(18, 6),
    JRefCostPrice DECIMAL(18, 6),
    JMinInPrice DECIMAL(18, 6),
    JMaxInPrice DECIMAL(18, 6),
    JClrPrice DECIMAL(18, 6),
    JTaxRate DECIMAL(18, 6),
    JRetailDiscRate DECIMAL(18, 6),
    JTaxPointSalePrice DECIMAL(18, 6),
    JTaxWholesalePrice DECIMAL(18, 6),
    JPosIntegral DECIMAL(18, 6)
);

-- Units other than the goods' own unit (TGoods.JUnit, rate 1).
CREATE TABLE TMultiUnit (
    JID INT NOT NULL PRIMARY KEY,
    JGoodsID INT,
    JUnit NVARCHAR(20),
    JTransRate DECIMAL(18, 6),
    JDefaultUnit INT,
    JBarCode NVARCHAR(30),
    JPointSalePrice DECIMAL(18, 6),
    JSale3Price DECIMAL(18, 6),
    JSale4Price DECIMAL(18, 6),
    JSale5Price DECIMAL(18, 6),
    JSale6Price DECIMAL(18, 6),
    JSale7Price DECIMAL(18, 6),
    JWholesalePrice DECIMAL(18, 6),
    JRefCostPrice DECIMAL(18, 6)
);

-- SQLite takes a compound view's column types from its last SELECT, so TMultiUnit comes last.
CREATE VIEW VGoodsMultiUnit AS
    SELECT JID AS JGoodsID, JUnit, 1 AS JTransRate, 1 AS JDefaultUnit FROM TGoods
    UNION ALL
    SELECT JGoodsID, JUnit, JTransRate, JDefaultUnit FROM TMultiUnit;

-- Colour (JFunctionID 30020) and size (30040) attributes of each attribute class.
CREATE TABLE VAuxRelation (
    JClassID INT,
    JFunctionID INT,
    JAuxAttID INT,
    JAuxAttCode NVARCHAR(20),
    JAuxAttName NVARCHAR(50),
    JOrderID INT,
    JAttOrderID INT
);

-- Attributes entered per goods (TSystemPara 41031 <> 0): JClassID 1 colours, 2 sizes.
CREATE TABLE VAuxRelation1 (
    JGoodsID INT,
    JClassID INT,
    JFunctionID INT,
    JAuxAttID INT,
    JAuxAttCode NVARCHAR(20),
    JAuxAttName NVARCHAR(50),
    JOrderID INT,
    JAttOrderID INT
);

CREATE TABLE VAuxRelationManual (
    JGoodsID INT,
    JAuxCode NVARCHAR(50),
    JAuxAttID1 INT,
    JAuxAttCode1 NVARCHAR(20),
    JAuxAttName1 NVARCHAR(50),
    JAuxAttID2 INT,
    JAuxAttCode2 NVARCHAR(20),
    JAuxAttName2 NVARCHAR(50)
);

-- JFunctionID 30700 clients, 30800 suppliers.
CREATE TABLE TSupClient (
    JID INT NOT NULL PRIMARY KEY,
    JSupClientCode NVARCHAR(20),
    JSupClientName NVARCHAR(100),
    JPyCode NVARCHAR(30),
    JFunctionID INT,
    JDeptID INT,
    JClassID INT,
    JClassName NVARCHAR(50),
    JPropertiesID INT,
    JNoUse BIT,
    JPriceType INT,
    jendamt DECIMAL(18, 6),
    jcredamt DECIMAL(18, 6)
);

CREATE TABLE TEmployee (
    JID INT NOT NULL PRIMARY KEY,
    JEmpCode NVARCHAR(20),
    JEmpName NVARCHAR(50),
    JDeptID INT
);

-- Member cards: JEmpCode is the card number; JDiscID 0 or 2 takes JDiscRate, others JSale3Price.
CREATE TABLE VMemberCard (
    JID INT NOT NULL PRIMARY KEY,
    JDeptID INT,
    JEmpCode NVARCHAR(30),
    JEmpName NVARCHAR(50),
    JTele NVARCHAR(30),
    JNoUse BIT,
    JDiscID INT,
    JDiscRate DECIMAL(18, 6)
);

-- Bill kinds: JID is the function id, JCode the bill-code prefix.
CREATE TABLE TBillInfo (
    JID INT NOT NULL PRIMARY KEY,
    JName NVARCHAR(50),
    JCode NVARCHAR(10)
);

CREATE TABLE TPosBillHist (
    JID INT NOT NULL PRIMARY KEY,
    JMachineID INT,
    JStockID INT,
    JSequenceID INT,
    JBillDate DATETIME
);

CREATE TABLE TMobilePOSFunction (
    JID INT NOT NULL PRIMARY KEY,
    JFunctionID INT,
    JChkID INT
);

CREATE TABLE TInformText (
    JID INTEGER PRIMARY KEY AUTOINCREMENT,
    JUserID INT,
    JSenderID INT,
    JSenderDate DATETIME,
    JText NVARCHAR(500),
    JReadID INT
);

-- The bill tables (PosUpGrade compares them with POSDB.sdf) are in POSDB.sql: run it after this file.
