-- The POS sales invoice (AR_IN_POS) and its tender (POS_TENDER): the grid, the lookups and loads they call,
-- and posting to the journal (ame_gl_je / ame_gl_je_det) and to stock (ame_stock_bal, through ame_stock_move).

-- The stock a posted invoice moved, per location and item, so unposting gives back exactly that.
CREATE TABLE ame_stock_move (var_doc VARCHAR(50) NOT NULL, var_locid VARCHAR(50) NOT NULL, var_iteid VARCHAR(50) NOT NULL,
  dou_qty DOUBLE, PRIMARY KEY (var_doc, var_locid, var_iteid));

-- The invoice grid, in the column order the form reads by index: 0-10 the line (AR_IN_POS.6.vb Calculate_Detail),
-- 13-15 the tax bases Calculate_Tax copies (AR_IN_POS.11.vb sets them), 16 the SCT flag it groups by, 18-28 what Insert_Detail saves.
INSERT INTO ame_sys_grid (var_keyword, int_line, var_name, var_header, int_width, tin_check, tin_readonly) VALUES
  ('AR-IN-POS', 1, 'Item Id', 'Item Id', 100, 0, 0), ('AR-IN-POS', 2, 'Item Name', 'Item Name', 180, 0, 1),
  ('AR-IN-POS', 3, 'Description', 'Description', 150, 0, 0), ('AR-IN-POS', 4, 'Uom Id', 'UOM', 60, 0, 0),
  ('AR-IN-POS', 5, 'Qty', 'Qty', 60, 0, 0), ('AR-IN-POS', 6, 'Price', 'Price', 80, 0, 0),
  ('AR-IN-POS', 7, 'Amount', 'Amount', 90, 0, 0), ('AR-IN-POS', 8, 'Disc %', 'Disc %', 60, 0, 0),
  ('AR-IN-POS', 9, 'Disc', 'Disc', 70, 0, 0), ('AR-IN-POS', 10, 'SVC %', 'SVC %', 0, 0, 0),
  ('AR-IN-POS', 11, 'Net', 'Net', 90, 0, 1), ('AR-IN-POS', 12, 'VAT', 'VAT', 40, 1, 0),
  ('AR-IN-POS', 13, 'Location Id', 'Location Id', 80, 0, 0), ('AR-IN-POS', 14, 'VAT Base', 'VAT Base', 0, 0, 0),
  ('AR-IN-POS', 15, 'SCT Base', 'SCT Base', 0, 0, 0), ('AR-IN-POS', 16, 'SVC Base', 'SVC Base', 0, 0, 0),
  ('AR-IN-POS', 17, 'WHT', 'SCT', 40, 1, 0), ('AR-IN-POS', 18, 'Class Id', 'Class Id', 80, 0, 0),
  ('AR-IN-POS', 19, 'VAT Code', 'VAT Code', 0, 0, 0), ('AR-IN-POS', 20, 'VAT Amount', 'VAT Amount', 0, 0, 0),
  ('AR-IN-POS', 21, 'SCT Code', 'SCT Code', 0, 0, 0), ('AR-IN-POS', 22, 'SCT Amount', 'SCT Amount', 0, 0, 0),
  ('AR-IN-POS', 23, 'SVC Code', 'SVC Code', 0, 0, 0), ('AR-IN-POS', 24, 'SVC Amount', 'SVC Amount', 0, 0, 0),
  ('AR-IN-POS', 25, 'Total', 'Total', 0, 0, 0), ('AR-IN-POS', 26, 'Line', 'Line', 0, 0, 0),
  ('AR-IN-POS', 27, 'Account Id', 'Account Id', 90, 0, 0), ('AR-IN-POS', 28, 'Order Id', 'Order Id', 0, 0, 0),
  ('AR-IN-POS', 29, 'Order Line Id', 'Order Line Id', 0, 0, 0), ('AR-IN-POS', 30, 'Account Name', 'Account Name', 150, 0, 1),
  ('AR-IN-POS', 31, 'Sales Order', 'Sales Order', 0, 0, 0), ('AR-IN-POS', 32, 'Quotation Id', 'Quotation Id', 0, 0, 0),
  ('AR-IN-POS', 33, 'Quotation', 'Quotation', 0, 0, 0), ('AR-IN-POS', 34, 'Quotation Line Id', 'Quotation Line Id', 0, 0, 0),
  ('AR-IN-POS', 35, 'Exchange Rate', 'Exchange Rate', 0, 0, 0), ('AR-IN-POS', 36, 'Item Status', 'Item Status', 0, 0, 0),
  ('AR-IN-POS', 37, 'Uom Status', 'Uom Status', 0, 0, 0), ('AR-IN-POS', 38, 'Stock Qty', 'Stock Qty', 0, 0, 0),
  ('AR-IN-POS', 39, 'No Disc', 'No Disc', 0, 0, 0);

DELIMITER //
-- Item P3's defaults: T0 its name, unit (P4, else its first unit), VAT and SCT flags; T1 its price in that unit,
-- price code P5 and currency P6.
CREATE PROCEDURE AME_PRO_LOAD_DEF_UOM(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 VARCHAR(50), IN P5 VARCHAR(50), IN P6 VARCHAR(50))
BEGIN
  DECLARE U VARCHAR(50) DEFAULT COALESCE(NULLIF(P4, ''), (SELECT var_uomid FROM ame_mt_ite_uom WHERE var_id = P3 ORDER BY var_uomid LIMIT 1), '');
  SELECT var_name AS DEF_DESC, U AS DEF_UOM, tin_vat AS DEF_VAT, tin_sct AS DEF_SCT FROM ame_mt_ite WHERE var_id = P3;
  SELECT dou_price FROM ame_mt_ite_pri WHERE var_id = P3 AND var_uomid = U AND var_pricecode = P5 AND var_cur = P6;
END //

-- 1 when line P3 of document P2 is used by a later document; no document follows a POS invoice.
CREATE FUNCTION AME_FUN_EDIT_ITE(P1 VARCHAR(50), P2 VARCHAR(50), P3 VARCHAR(50), P4 VARCHAR(50), P5 VARCHAR(50), P6 DOUBLE) RETURNS INT
  RETURN 0 //

-- Rate P2 of currency P1 becomes today's rate (the functional currency keeps 1).
CREATE PROCEDURE AME_PRO_UPDATE_CUR_RATE(IN P1 VARCHAR(50), IN P2 DOUBLE)
BEGIN
  IF P1 <> (SELECT var_name FROM ame_sys_config WHERE var_id = 'FUN_CUR') AND P2 > 0 THEN
    INSERT INTO ame_mt_cur_rate (var_cur, dat_date, dou_rate) VALUES (P1, CURDATE(), P2) ON DUPLICATE KEY UPDATE dou_rate = P2;
  END IF;
END //

-- The POS currencies that have a rate today: dou_rate functional units for one unit, dou_value the inverse; the
-- per-currency totals AR_IN_POS copies into pos_ar_in_cur_rate start at 0.
CREATE PROCEDURE POS_PRO_LOAD_CUR()
BEGIN
  SELECT var_id AS var_key, var_id, var_id AS var_cur, dou_rate, 1 / dou_rate AS dou_value, 0 AS dou_sub, 0 AS dou_disc,
    0 AS dou_tot, 0 AS dou_vat, 0 AS dou_wht, 0 AS dou_svc, 0 AS dou_recive, 0 AS dou_rec_abv
  FROM (SELECT var_id, ame_fun_rate(var_id, CURDATE()) AS dou_rate FROM ame_mt_cur WHERE tin_pos = 1 AND COALESCE(tin_inactive, 0) = 0) T
  WHERE dou_rate IS NOT NULL ORDER BY var_id;
END //

-- The active payment methods of the tender grid (POS_TENDER adds the rates, Amount and Total).
CREATE PROCEDURE POS_PRO_LOAD_SHIFT_PAY_MET()
BEGIN
  SELECT T1.var_id, T1.int_sort, COALESCE(T2.var_symbol, '') AS var_symbol, T1.var_name, T1.var_cur
  FROM pos_pay_met T1 LEFT JOIN ame_mt_cur T2 ON T1.var_cur = T2.var_id
  WHERE COALESCE(T1.tin_inactive, 0) = 0 ORDER BY T1.int_sort, T1.var_id;
END //

CREATE PROCEDURE POS_PRO_DIALOG_MT_OTL(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS 'ID', var_name AS 'Name' FROM pos_otl
  WHERE (var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
    AND (P2 <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0) ORDER BY var_id;
END //

-- The account of type P1 for location or payment method P2.
CREATE FUNCTION POS_FUN_ACC_SET(P1 VARCHAR(50), P2 VARCHAR(50)) RETURNS VARCHAR(50) READS SQL DATA
  RETURN (SELECT var_accid FROM ame_mt_acc_set WHERE var_type = P1 AND var_groupid = P2 AND var_subgroupid = 'DEFAULT') //

-- The next line of journal entry P1: account P2, text P3, debit P4, credit P5 (none when both are 0).
CREATE PROCEDURE POS_PRO_JE_LINE(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(500), IN P4 DOUBLE, IN P5 DOUBLE)
BEGIN
  IF P4 <> 0 OR P5 <> 0 THEN
    INSERT INTO ame_gl_je_det (var_id, int_line, var_accid, var_desc, dou_debit, dou_credit)
    SELECT P1, COALESCE(MAX(int_line), 0) + 1, P2, P3, P4, P5 FROM ame_gl_je_det WHERE var_id = P1;
  END IF;
END //

-- Posts invoice P1 (user P2; P3-P6 unused) in functional amounts: debit each payment method and the discount, credit
-- revenue, VAT, SCT and service; cash takes the rest (debit what is unpaid, credit the change). Its items leave the
-- invoice's location.
CREATE PROCEDURE POS_PRO_POST_AR_IN_1(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT, IN P4 INT, IN P5 INT, IN P6 INT)
BEGIN
  DECLARE J, L VARCHAR(50);
  DECLARE D DATETIME;
  DECLARE S, DIS, VAT, SCT, SVC, PAID, R DOUBLE;
  SELECT var_locid, dat_date, COALESCE(dou_funsub, 0), COALESCE(dou_fundisdol, 0), COALESCE(dou_funtaxdol, 0),
    COALESCE(dou_funtaxdol1, 0), COALESCE(dou_funsvcdol, 0)
  INTO L, D, S, DIS, VAT, SCT, SVC FROM pos_ar_in WHERE var_id = P1;
  SELECT COALESCE(SUM(dou_funpaid), 0) INTO PAID FROM pos_ar_in_pay_met WHERE var_salid = P1;
  SET R = ROUND(S - DIS + VAT + SCT + SVC - PAID, 6);
  SELECT CAST(COALESCE(MAX(CAST(var_id AS UNSIGNED)), 0) + 1 AS CHAR) INTO J FROM ame_gl_je;
  INSERT INTO ame_gl_je (var_id, dat_date, var_ref, var_desc) VALUES (J, D, P1, CONCAT('POS Sales ', P1));
  INSERT INTO ame_gl_je_det (var_id, int_line, var_accid, var_desc, dou_debit, dou_credit)
    SELECT J, ROW_NUMBER() OVER (ORDER BY T1.var_setid), POS_FUN_ACC_SET('POS-PMT-MET', T1.var_setid),
      COALESCE(T2.var_name, T1.var_setid), T1.dou_funpaid, 0
    FROM pos_ar_in_pay_met T1 LEFT JOIN pos_pay_met T2 ON T1.var_setid = T2.var_id
    WHERE T1.var_salid = P1 AND COALESCE(T1.dou_funpaid, 0) <> 0;
  CALL POS_PRO_JE_LINE(J, POS_FUN_ACC_SET('CASH-RCP', L), 'Cash', GREATEST(R, 0), GREATEST(-R, 0));
  CALL POS_PRO_JE_LINE(J, POS_FUN_ACC_SET('DISC-AR-IN', L), 'Discount', DIS, 0);
  CALL POS_PRO_JE_LINE(J, POS_FUN_ACC_SET('REVENUE', L), 'Revenue', 0, S);
  CALL POS_PRO_JE_LINE(J, POS_FUN_ACC_SET('POS-VAT', L), 'VAT', 0, VAT);
  CALL POS_PRO_JE_LINE(J, POS_FUN_ACC_SET('POS-SCT', L), 'SCT', 0, SCT);
  CALL POS_PRO_JE_LINE(J, POS_FUN_ACC_SET('POS-SVC', L), 'Service charge', 0, SVC);
  INSERT INTO ame_stock_move (var_doc, var_locid, var_iteid, dou_qty)
    SELECT P1, L, var_item, -SUM(num_qty) FROM pos_ar_in_det WHERE var_id = P1 AND COALESCE(var_item, '') <> '' GROUP BY var_item;
  INSERT INTO ame_stock_bal (var_locid, var_iteid, dou_qty) SELECT var_locid, var_iteid, dou_qty FROM ame_stock_move WHERE var_doc = P1
    ON DUPLICATE KEY UPDATE dou_qty = ame_stock_bal.dou_qty + VALUES(dou_qty);
  UPDATE pos_ar_in SET int_jid = J, var_status = 'Posted' WHERE var_id = P1;
END //

-- Takes back the posting of invoice P1 (journal entry and stock) and sets it Open; P3 = 1 posts it again.
CREATE PROCEDURE POS_PRO_POST_AR_IN_2(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  DECLARE J VARCHAR(50) DEFAULT (SELECT CAST(int_jid AS CHAR) FROM pos_ar_in WHERE var_id = P1);
  DELETE FROM ame_gl_je_det WHERE var_id = J;
  DELETE FROM ame_gl_je WHERE var_id = J;
  UPDATE ame_stock_bal B INNER JOIN ame_stock_move M ON B.var_locid = M.var_locid AND B.var_iteid = M.var_iteid
    SET B.dou_qty = B.dou_qty - M.dou_qty WHERE M.var_doc = P1;
  DELETE FROM ame_stock_move WHERE var_doc = P1;
  UPDATE pos_ar_in SET int_jid = NULL, var_status = 'Open' WHERE var_id = P1;
  IF P3 = 1 THEN CALL POS_PRO_POST_AR_IN_1(P1, P2, -1, -1, -1, -1); END IF;
END //
DELIMITER ;
