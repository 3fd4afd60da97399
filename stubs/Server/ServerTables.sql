-- The server stand-in's own tables and views, run after PBasicData.sql and before SampleData.sql.

-- Start-up registry (TSStartUp.PChkClientID): user code -> data server address.
CREATE TABLE TRegClient (
    JUserCode NVARCHAR(20) NOT NULL PRIMARY KEY,
    JServerIP NVARCHAR(100)
);
INSERT INTO TRegClient VALUES ('1000012345', '127.0.0.1');
INSERT INTO TRegClient VALUES ('1000012965', 'www.posserver.example');

-- Suppliers and clients serve their own department; every user works in every department.
CREATE VIEW TSupplyDept AS SELECT JID AS JSupplyID, JDeptID FROM TSupClient;
CREATE VIEW TUserDeptFunc AS SELECT u.JID AS JUserID, d.JID AS JDeptID FROM TUser u, TDepartment d;
-- Credit terms of clients: none is checked (13001); balance and credit stay in TSupClient.
CREATE VIEW TClient AS SELECT JID, 13001 AS JCreditType, 0 AS JCredUseMark FROM TSupClient;
-- Balances are kept in TSupClient (jendamt, jcredamt); no collections are recorded.
CREATE VIEW vcurpaycollectacc AS SELECT JID AS JSupClientID, JDeptID FROM TSupClient;
CREATE VIEW VPSClrBalance AS SELECT JID, JBillDate, JBillType, JUseID, JSupClientID, JBillAmt AS JClrBalance FROM TStockIOBill;

CREATE VIEW VStockIOGrid AS SELECT * FROM TStockIOGrid;
CREATE VIEW VOrderGrid AS SELECT * FROM TOrderGrid;
CREATE VIEW VStockIOGridAux AS SELECT * FROM TStockIOGridAux;
CREATE VIEW VOrderGridAux AS SELECT * FROM TOrderGridAux;
CREATE VIEW VStockIOBillBrow AS SELECT b.*, s.JSupClientName, u.JUserName AS JInputrName, e.JEmpName, b.JUseID AS JUseState, 0 AS JPayCollID
    FROM TStockIOBill b LEFT JOIN TSupClient s ON s.JID = b.JSupClientID LEFT JOIN TUser u ON u.JID = b.JInputrID LEFT JOIN TEmployee e ON e.JID = b.JHandleID;
CREATE VIEW VOrderBillBrow AS SELECT b.*, s.JSupClientName, u.JUserName AS JInputrName, e.JEmpName, b.JUseID AS JUseState
    FROM TOrderBill b LEFT JOIN TSupClient s ON s.JID = b.JSupClientID LEFT JOIN TUser u ON u.JID = b.JInputrID LEFT JOIN TEmployee e ON e.JID = b.JHandleID;

-- Goods with each of their units (CCoreGoodsStockCost).
CREATE VIEW VGoodsUnit AS
    SELECT JID AS JGoodsID, JGoodsCode, JGoodsName, JUnit, JPointSalePrice, JModel, JBarCode, JPosIntegral, JPlace, JMemo, JSale3Price,
        JWholesalePrice, JRefCostPrice, JPyCode, JSale4Price, JSale5Price, JSale6Price, JSale7Price, JMinInPrice, JClrPrice, JTaxRate,
        1 AS JTransRate, JMaxInPrice, JRetailDiscRate, JTaxPointSalePrice, JTaxWholesalePrice, JNoUse, 0 AS JMultiUnitID, JClassID FROM TGoods
    UNION ALL
    SELECT t.JID, t.JGoodsCode, t.JGoodsName, tu.JUnit, tu.JPointSalePrice, t.JModel, tu.JBarCode, t.JPosIntegral, t.JPlace, t.JMemo, tu.JSale3Price,
        tu.JWholesalePrice, tu.JRefCostPrice, t.JPyCode, tu.JSale4Price, tu.JSale5Price, tu.JSale6Price, tu.JSale7Price, t.JMinInPrice, t.JClrPrice, t.JTaxRate,
        tu.JTransRate, t.JMaxInPrice, t.JRetailDiscRate, t.JTaxPointSalePrice, t.JTaxWholesalePrice, t.JNoUse, tu.JID, t.JClassID
    FROM TMultiUnit tu LEFT OUTER JOIN TGoods t ON t.JID = tu.JGoodsID;

-- Stock movements in base units: receipts and stock-in add, deliveries, stock-out and POS sales
-- take away, a transfer moves from JStockID to JMoveInStockID.
CREATE VIEW VStockMove AS
    SELECT g.JGoodsID, b.JStockID, g.JGridQty * ifnull(g.JTransRate, 1) * (CASE WHEN b.JBillType IN (1101, 1102) THEN 1 ELSE -1 END) AS JQty
    FROM TStockIOGrid g JOIN TStockIOBill b ON b.JID = g.JBillID WHERE b.JBillType IN (1101, 1102, 1201, 1202, 1205)
    UNION ALL
    SELECT g.JGoodsID, b.JMoveInStockID, g.JGridQty * ifnull(g.JTransRate, 1) FROM TStockIOGrid g JOIN TStockIOBill b ON b.JID = g.JBillID WHERE b.JBillType = 1205
    UNION ALL
    SELECT g.JGoodsID, b.JStockID, -g.JGridQty * ifnull(g.JTransRate, 1) FROM TPosGrid g JOIN TPosBill b ON b.JID = g.JBillID;
