-- Sample data of the server stand-in: run over a database made from 002_TORBEZO/src/Data/PBasicData.sql.
-- Users (TUser.JPassword holds LoginSoftWare.PSetPassNumber of the password):
--   001 / 123  group 1 (all bills, may change prices)   002 / 456  group 3 (sales)
--   003 / 789  group 4 (purchase)                       004 / 000  group 6 (POS)
--   005 / 123  group 1, disabled (JNoUse=1)
-- Machine 1 sells from stock 1, machine 2 from stock 2, both in department 1.
-- Year, month and dates follow the day the database is built, so bill dates stay valid.

INSERT INTO TUser VALUES (1, '001', '管理员', 'vut', 1, 0, 1);
INSERT INTO TUser VALUES (2, '002', '李销售', 'srq', 3, 0, 0);
INSERT INTO TUser VALUES (3, '003', '王采购', 'pon', 4, 0, 0);
INSERT INTO TUser VALUES (4, '004', '周收银', 'www', 6, 0, 0);
INSERT INTO TUser VALUES (5, '005', '离职员工', 'vut', 1, 1, 0);

-- 41001/41002 price/quantity decimals, 41005 messages on, 41006/41007 current year/month,
-- 41018 version 60 (colour/size), 41022 no client credit check, 41031 0 = automatic aux codes.
INSERT INTO TSystemPara VALUES (41001, 2);
INSERT INTO TSystemPara VALUES (41002, 2);
INSERT INTO TSystemPara VALUES (41005, 1);
INSERT INTO TSystemPara VALUES (41006, CAST(strftime('%Y', 'now', 'localtime') AS INTEGER));
INSERT INTO TSystemPara VALUES (41007, CAST(strftime('%m', 'now', 'localtime') AS INTEGER));
INSERT INTO TSystemPara VALUES (41018, 60);
INSERT INTO TSystemPara VALUES (41022, 0);
INSERT INTO TSystemPara VALUES (41031, 0);
INSERT INTO TSystemPara VALUES (41054, 0);

INSERT INTO TPosPara VALUES (1, 1, 1, 1, '');
INSERT INTO TPosPara VALUES (2, 1, 60, 0, '');
INSERT INTO TPosPara VALUES (3, 1, 51, 32, '      [机构]
单号:[单据号]
台号:[台号]
日期:[日期]
仓库:[仓库]
--------------------------------
{名称}
{数量}
{金额}
--------------------------------
数量合计:[数量合计]
金额合计:[金额合计]
制单人:[制单人]
    谢谢惠顾  欢迎再次光临');
INSERT INTO TPosPara VALUES (4, 2, 1, 2, '');
INSERT INTO TPosPara VALUES (5, 2, 60, 0, '');
INSERT INTO TPosPara SELECT 6, 2, 51, JPara, JParaText FROM TPosPara WHERE JID = 3;

INSERT INTO TDepartment VALUES (1, '001', '中山路店', 0, 0, 1, 1);

INSERT INTO TStock VALUES (1, '01', '门店仓', 1);
INSERT INTO TStock VALUES (2, '02', '后仓', 1);

INSERT INTO TBasicSort VALUES (1, '01', '服装', 0, 30600, 0, 0);
INSERT INTO TBasicSort VALUES (2, '0101', '上衣', 1, 30600, 0, 0);
INSERT INTO TBasicSort VALUES (3, '0102', '裤装', 1, 30600, 0, 0);
INSERT INTO TBasicSort VALUES (4, '02', '食品饮料', 0, 30600, 0, 0);
INSERT INTO TBasicSort VALUES (5, '0201', '饮料', 4, 30600, 0, 0);
INSERT INTO TBasicSort VALUES (6, '0202', '零食', 4, 30600, 0, 0);
INSERT INTO TBasicSort VALUES (11, 'K01', '批发客户', 0, 30700, 0, 0);
INSERT INTO TBasicSort VALUES (12, 'K02', '零售客户', 0, 30700, 0, 0);
INSERT INTO TBasicSort VALUES (21, 'G01', '服装供应商', 0, 30800, 0, 0);
INSERT INTO TBasicSort VALUES (22, 'G02', '食品供应商', 0, 30800, 0, 0);

-- JID, code, name, model, unit, class, barcode, pinyin, place, memo, no use, aux class 1/2,
-- use aux, retail, sale3..sale7, wholesale, ref cost, min/max in, settle, tax rate,
-- lowest discount, tax retail, tax wholesale, points.
INSERT INTO TGoods VALUES (1, 'T001', '纯棉圆领T恤', '180g', '件', 2, '6901234500011', 'CMYLTX', '广州', '', 0, 101, 201, 1,
    59, 53.1, 50, 48, 45, 42, 39, 28, 25, 32, 30, 13, 0.8, 59, 39, 1);
INSERT INTO TGoods VALUES (2, 'P001', '直筒牛仔裤', '常规', '条', 3, '6901234500028', 'ZTNZK', '佛山', '', 0, 101, 202, 1,
    129, 116.1, 110, 105, 100, 95, 89, 65, 60, 70, 66, 13, 0.8, 129, 89, 2);
INSERT INTO TGoods VALUES (3, 'F001', '矿泉水550ml', '550ml', '瓶', 5, '6901234500035', 'KQS', '广州', '', 0, 0, 0, 0,
    2, 1.8, 1.8, 1.7, 1.7, 1.6, 1.5, 1.1, 1, 1.2, 1.2, 13, 0.9, 2, 1.5, 0);
INSERT INTO TGoods VALUES (4, 'F002', '苏打饼干400g', '400g', '袋', 6, '6901234500042', 'SDBG', '东莞', '', 0, 0, 0, 0,
    12.5, 11.5, 11, 10.8, 10.5, 10.2, 10, 7.5, 7, 8, 7.8, 13, 0.9, 12.5, 10, 0);
INSERT INTO TGoods VALUES (5, 'S001', '精梳棉袜', '均码', '双', 1, '6901234500059', 'JSMW', '诸暨', '', 0, 0, 0, 0,
    9.9, 8.9, 8.5, 8.2, 8, 7.8, 7.5, 4, 3.5, 4.5, 4.2, 13, 0.8, 9.9, 7.5, 0);

-- JID, goods, unit, rate, default, barcode, retail, sale3..sale7, wholesale, ref cost.
INSERT INTO TMultiUnit VALUES (1, 3, '箱', 24, 0, '6901234500134', 40, 38, 37, 37, 36, 36, 36, 26);
INSERT INTO TMultiUnit VALUES (2, 4, '箱', 12, 0, '6901234500141', 138, 130, 128, 126, 124, 122, 120, 90);

INSERT INTO VAuxRelation VALUES (101, 30020, 1, '01', '红色', 1, 1);
INSERT INTO VAuxRelation VALUES (101, 30020, 2, '02', '黑色', 2, 2);
INSERT INTO VAuxRelation VALUES (101, 30020, 3, '03', '白色', 3, 3);
INSERT INTO VAuxRelation VALUES (201, 30040, 11, 'S', 'S', 1, 1);
INSERT INTO VAuxRelation VALUES (201, 30040, 12, 'M', 'M', 2, 2);
INSERT INTO VAuxRelation VALUES (201, 30040, 13, 'L', 'L', 3, 3);
INSERT INTO VAuxRelation VALUES (201, 30040, 14, 'XL', 'XL', 4, 4);
INSERT INTO VAuxRelation VALUES (202, 30040, 21, '28', '28码', 1, 1);
INSERT INTO VAuxRelation VALUES (202, 30040, 22, '30', '30码', 2, 2);
INSERT INTO VAuxRelation VALUES (202, 30040, 23, '32', '32码', 3, 3);

INSERT INTO VAuxRelation1 VALUES (1, 1, 30020, 1, '01', '红色', 1, 1);
INSERT INTO VAuxRelation1 VALUES (1, 1, 30020, 2, '02', '黑色', 2, 2);
INSERT INTO VAuxRelation1 VALUES (1, 2, 30040, 11, 'S', 'S', 3, 1);
INSERT INTO VAuxRelation1 VALUES (1, 2, 30040, 12, 'M', 'M', 4, 2);
INSERT INTO VAuxRelation1 VALUES (1, 2, 30040, 13, 'L', 'L', 5, 3);
INSERT INTO VAuxRelation1 VALUES (2, 1, 30020, 2, '02', '黑色', 1, 2);
INSERT INTO VAuxRelation1 VALUES (2, 2, 30040, 22, '30', '30码', 2, 2);
INSERT INTO VAuxRelation1 VALUES (2, 2, 30040, 23, '32', '32码', 3, 3);

INSERT INTO VAuxRelationManual VALUES (1, 'T00101S', 1, '01', '红色', 11, 'S', 'S');
INSERT INTO VAuxRelationManual VALUES (1, 'T00101M', 1, '01', '红色', 12, 'M', 'M');
INSERT INTO VAuxRelationManual VALUES (1, 'T00102M', 2, '02', '黑色', 12, 'M', 'M');
INSERT INTO VAuxRelationManual VALUES (1, 'T00102L', 2, '02', '黑色', 13, 'L', 'L');
INSERT INTO VAuxRelationManual VALUES (2, 'P0010230', 2, '02', '黑色', 22, '30', '30码');
INSERT INTO VAuxRelationManual VALUES (2, 'P0010232', 2, '02', '黑色', 23, '32', '32码');

-- JID, code, name, pinyin, function, department, class, class name, properties, no use,
-- price type (2 wholesale, 3..7 sale3..sale7, else retail), balance, credit.
INSERT INTO TSupClient VALUES (1, 'K001', '流动客户', 'LDKH', 30700, 1, 12, '零售客户', 0, 0, 0, 0, 0);
INSERT INTO TSupClient VALUES (2, 'K002', '华联超市', 'HLCS', 30700, 1, 11, '批发客户', 0, 0, 2, 1580, 5000);
INSERT INTO TSupClient VALUES (3, 'K003', '张记便利店', 'ZJBLD', 30700, 1, 11, '批发客户', 0, 0, 3, 320, 2000);
INSERT INTO TSupClient VALUES (4, 'G001', '红棉服饰有限公司', 'HMFS', 30800, 1, 21, '服装供应商', 0, 0, 0, 12000, 0);
INSERT INTO TSupClient VALUES (5, 'G002', '康源食品批发部', 'KYSP', 30800, 1, 22, '食品供应商', 0, 0, 0, 860, 0);

INSERT INTO TEmployee VALUES (1, 'E001', '张伟', 1);
INSERT INTO TEmployee VALUES (2, 'E002', '李娜', 1);
INSERT INTO TEmployee VALUES (3, 'E003', '王强', 1);

INSERT INTO VMemberCard VALUES (1, 1, 'M0001', '陈晓', '13800138001', 0, 0, 0.9);
INSERT INTO VMemberCard VALUES (2, 1, 'M0002', '刘洋', '13900139002', 0, 1, 1);
INSERT INTO VMemberCard VALUES (3, 1, 'M0003', '赵敏', '13700137003', 0, 2, 0.85);

INSERT INTO TBillInfo VALUES (1101, '采购开票', 'PI');
INSERT INTO TBillInfo VALUES (1102, '入库单', 'IN');
INSERT INTO TBillInfo VALUES (1201, '销售开票', 'SI');
INSERT INTO TBillInfo VALUES (1202, '出库单', 'OT');
INSERT INTO TBillInfo VALUES (1205, '转仓单', 'TR');
INSERT INTO TBillInfo VALUES (1301, '采购订单', 'PO');
INSERT INTO TBillInfo VALUES (1302, '销售订单', 'SO');

-- POS history: machine 1 has used numbers 1-3 this month; last month's number does not count.
INSERT INTO TPosBillHist VALUES (1, 1, 1, 1, datetime('now', 'localtime', 'start of month', '+9 hours'));
INSERT INTO TPosBillHist VALUES (2, 1, 1, 2, datetime('now', 'localtime', 'start of month', '+10 hours'));
INSERT INTO TPosBillHist VALUES (3, 1, 1, 3, datetime('now', 'localtime', 'start of month', '+11 hours'));
INSERT INTO TPosBillHist VALUES (4, 1, 1, 57, datetime('now', 'localtime', 'start of month', '-1 day', '+18 hours'));

-- Goods list columns shown in the bill screen: code, model, unit, barcode, price, member price,
-- stock quantity.
INSERT INTO TMobilePOSFunction VALUES (1, 2002, 1);
INSERT INTO TMobilePOSFunction VALUES (2, 2003, 1);
INSERT INTO TMobilePOSFunction VALUES (3, 2004, 1);
INSERT INTO TMobilePOSFunction VALUES (4, 2005, 1);
INSERT INTO TMobilePOSFunction VALUES (5, 2009, 1);
INSERT INTO TMobilePOSFunction VALUES (6, 2010, 1);
INSERT INTO TMobilePOSFunction VALUES (7, 2020, 1);

INSERT INTO TInformText VALUES (1, 1, 2, datetime('now', 'localtime', '-2 hours'), '华联超市的销售订单已录入，请审核。', 0);
INSERT INTO TInformText VALUES (2, 1, 3, datetime('now', 'localtime', '-1 hours'), '红棉服饰的第二批T恤明天到货。', 0);
INSERT INTO TInformText VALUES (3, 1, 3, datetime('now', 'localtime', '-1 days'), '本月盘点安排在月底。', 1);
INSERT INTO TInformText VALUES (4, 2, 1, datetime('now', 'localtime', '-30 minutes'), '张记便利店的欠款请本周内催收。', 0);

-- Bills already on the server, numbered as TBillNumber says.
INSERT INTO TBillNumber VALUES (1, 1, 1101, CAST(strftime('%Y', 'now', 'localtime') AS INTEGER), CAST(strftime('%m', 'now', 'localtime') AS INTEGER), 1);
INSERT INTO TBillNumber VALUES (2, 1, 1201, CAST(strftime('%Y', 'now', 'localtime') AS INTEGER), CAST(strftime('%m', 'now', 'localtime') AS INTEGER), 2);
INSERT INTO TBillNumber VALUES (3, 1, 1302, CAST(strftime('%Y', 'now', 'localtime') AS INTEGER), CAST(strftime('%m', 'now', 'localtime') AS INTEGER), 1);

-- JID, type, code, custom code, date, dept, stock, machine, sup/client, handler, inputter, checker,
-- use, grid type, method, oper type, second dept, move-in stock, red, client disc, amount, memo.
INSERT INTO TStockIOBill VALUES (1, 1101, 'PI001' || substr(strftime('%Y%m', 'now', 'localtime'), 3) || '-000001', '',
    datetime('now', 'localtime', 'start of month', '+9 hours'), 1, 1, 1, 4, 1, 3, 1, 0, 3001, 4001, 0, 0, 0, 0, 1, 2140, '首批到货');
INSERT INTO TStockIOBill VALUES (2, 1201, 'SI001' || substr(strftime('%Y%m', 'now', 'localtime'), 3) || '-000001', '',
    datetime('now', 'localtime', 'start of month', '+10 hours'), 1, 1, 1, 2, 2, 2, 0, 0, 3001, 5001, 0, 0, 0, 0, 1, 280, '');
INSERT INTO TStockIOBill VALUES (3, 1201, 'SI001' || substr(strftime('%Y%m', 'now', 'localtime'), 3) || '-000002', '',
    datetime('now', 'localtime', 'start of month', '+15 hours'), 1, 1, 1, 3, 2, 2, 0, 0, 3001, 5001, 0, 0, 0, 0, 1, 178, '送货上门');

-- JID, bill, order, goods, code, name, model, barcode, unit, unit id, rate, unit text, qty,
-- retail, price, disc rate, amount, memo.
INSERT INTO TStockIOGrid VALUES (1, 1, 1, 1, 'T001', '纯棉圆领T恤', '180g', '6901234500011', '件', 0, 1, '30件', 30, 59, 28, 1, 840, '');
INSERT INTO TStockIOGrid VALUES (2, 1, 2, 2, 'P001', '直筒牛仔裤', '常规', '6901234500028', '条', 0, 1, '20条', 20, 129, 65, 1, 1300, '');
INSERT INTO TStockIOGrid VALUES (3, 2, 1, 3, 'F001', '矿泉水550ml', '550ml', '6901234500134', '箱', 1, 24, '5箱', 5, 40, 36, 1, 180, '');
INSERT INTO TStockIOGrid VALUES (4, 2, 2, 4, 'F002', '苏打饼干400g', '400g', '6901234500042', '袋', 0, 1, '10袋', 10, 12.5, 10, 1, 100, '');
INSERT INTO TStockIOGrid VALUES (5, 3, 1, 5, 'S001', '精梳棉袜', '均码', '6901234500059', '双', 0, 1, '20双', 20, 9.9, 8.9, 1, 178, '');

-- Colour/size split of bill 1: JID, bill, grid order, goods, colour id, size id, codes/names,
-- attribute order, quantity.
INSERT INTO TStockIOGridAux VALUES (1, 1, 1, 1, 1, 11, '01', '红色', 'S', 'S', 1, 10);
INSERT INTO TStockIOGridAux VALUES (2, 1, 1, 1, 1, 12, '01', '红色', 'M', 'M', 2, 10);
INSERT INTO TStockIOGridAux VALUES (3, 1, 1, 1, 2, 12, '02', '黑色', 'M', 'M', 2, 10);
INSERT INTO TStockIOGridAux VALUES (4, 1, 2, 2, 2, 22, '02', '黑色', '30', '30码', 2, 12);
INSERT INTO TStockIOGridAux VALUES (5, 1, 2, 2, 2, 23, '02', '黑色', '32', '32码', 3, 8);

INSERT INTO TOrderBill VALUES (1, 1302, 'SO001' || substr(strftime('%Y%m', 'now', 'localtime'), 3) || '-000001', '',
    datetime('now', 'localtime', 'start of month', '+11 hours'), 1, 1, 1, 2, 2, 2, 0, 0, 1, 1950, '月底前交货');
INSERT INTO TOrderGrid VALUES (1, 1, 1, 1, 'T001', '纯棉圆领T恤', '180g', '6901234500011', '件', 0, 1, '50件', 50, 59, 39, 1, 1950, '');
INSERT INTO TOrderGridAux VALUES (1, 1, 1, 1, 3, 12, '03', '白色', 'M', 'M', 2, 25);
INSERT INTO TOrderGridAux VALUES (2, 1, 1, 1, 3, 13, '03', '白色', 'L', 'L', 3, 25);
