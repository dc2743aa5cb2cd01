-- Lookup procedures of the SHOW / DIALOG popups: cell 0 the id, cell 1 the name (plus the columns callers read by name).
-- P1 is the search text, matched anywhere in the id or the name; P2 'TRUE' keeps active rows only.
DELIMITER //
CREATE PROCEDURE AME_PRO_DIALOG_MT_ACC(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS 'ID', var_name AS 'Name' FROM ame_mt_acc
  WHERE (var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
    AND (P2 <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0) ORDER BY var_id;
END //
CREATE PROCEDURE AME_PRO_DIALOG_MT_CLA(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS 'ID', var_name AS 'Name' FROM ame_mt_cla
  WHERE (var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
    AND (P2 <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0) ORDER BY var_id;
END //
CREATE PROCEDURE AME_PRO_DIALOG_MT_CUR(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS 'ID', var_name AS 'Name' FROM ame_mt_cur
  WHERE (var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
    AND (P2 <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0) ORDER BY var_id;
END //
CREATE PROCEDURE AME_PRO_DIALOG_MT_CUS(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS 'ID', var_name AS 'Name', var_pricecode AS 'Price Code', var_cur AS 'Currency' FROM ame_mt_cus
  WHERE (var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
    AND (P2 <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0) ORDER BY var_id;
END //
CREATE PROCEDURE AME_PRO_DIALOG_MT_EMP(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS 'ID', var_name AS 'Name' FROM ame_mt_emp
  WHERE (var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
    AND (P2 <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0) ORDER BY var_id;
END //
CREATE PROCEDURE AME_PRO_DIALOG_MT_ITE(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS 'ID', var_name AS 'Name' FROM ame_mt_ite
  WHERE (var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
    AND (P2 <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0) ORDER BY var_id;
END //
-- P2 is the item id here: the UOMs of that item.
CREATE PROCEDURE AME_PRO_DIALOG_MT_ITE_UOM(IN P1 VARCHAR(255), IN P2 VARCHAR(50))
BEGIN
  SELECT var_uomid AS 'UOM ID' FROM ame_mt_ite_uom
  WHERE var_id = P2 AND var_uomid LIKE CONCAT('%', COALESCE(P1, ''), '%') ORDER BY var_uomid;
END //
CREATE PROCEDURE AME_PRO_DIALOG_MT_LOC(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS 'ID', var_name AS 'Name' FROM ame_mt_loc
  WHERE (var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
    AND (P2 <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0) ORDER BY var_id;
END //
CREATE PROCEDURE AME_PRO_DIALOG_MT_PMT_TERM(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS 'ID', var_name AS 'Name' FROM ame_mt_pmt_term
  WHERE (var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
    AND (P2 <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0) ORDER BY var_id;
END //
CREATE PROCEDURE AME_PRO_DIALOG_MT_PRI_COD(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS 'ID' FROM ame_mt_pri_cod
  WHERE var_id LIKE CONCAT('%', COALESCE(P1, ''), '%')
    AND (P2 <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0) ORDER BY var_id;
END //
CREATE PROCEDURE POS_PRO_DIALOG_MT_LOC(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS 'ID', var_name AS 'Name' FROM ame_mt_loc
  WHERE (var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
    AND (P2 <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0) ORDER BY var_id;
END //
CREATE PROCEDURE POS_PRO_DIALOG_MT_SHIFT(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS 'ID', var_name AS 'Name' FROM pos_shift_mt
  WHERE (var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
    AND (P2 <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0) ORDER BY var_id;
END //
CREATE PROCEDURE POS_PRO_DIALOG_CARD_TYPE(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS 'ID', var_name AS 'Name' FROM pos_card_type
  WHERE (var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
    AND (P2 <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0) ORDER BY var_id;
END //
-- Cards: the name is the customer's; active = still valid and not dismissed. Text cells are never NULL (callers put them in boxes).
CREATE PROCEDURE POS_PRO_DIALOG_CARD(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT T1.var_id AS 'ID', COALESCE(T1.var_typeid, '') AS 'Card Type', COALESCE(T1.var_cusid, '') AS 'Customer ID',
         COALESCE(T2.var_name, '') AS 'Customer Name', COALESCE(T2.var_tel1, '') AS 'Phone 1', COALESCE(T2.var_tel2, '') AS 'Phone 2', T1.dou_amt AS 'Card Balance',
         T1.dou_point AS 'Card Point', COALESCE(T1.var_cur, '') AS 'Currency'
  FROM pos_card T1 LEFT JOIN ame_mt_cus T2 ON T1.var_cusid = T2.var_id
  WHERE (T1.var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR T2.var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
    AND (P2 <> 'TRUE' OR (COALESCE(T1.tin_valid, 0) = 1 AND COALESCE(T1.tin_dismiss, 0) = 0)) ORDER BY T1.var_id;
END //
CREATE PROCEDURE POS_PRO_DIALOG_CARD_TRAN(IN P1 VARCHAR(255))
BEGIN
  SELECT var_id AS 'ID', var_cardid AS 'Card ID', var_type AS 'Type', datt_date AS 'Date' FROM pos_card_tran
  WHERE var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_cardid LIKE CONCAT('%', COALESCE(P1, ''), '%') ORDER BY var_id;
END //
-- Invoices: the name is the customer's.
CREATE PROCEDURE POS_PRO_DIALOG_AR_IN(IN P1 VARCHAR(255))
BEGIN
  SELECT T1.var_id AS 'ID', T2.var_name AS 'Customer Name', T1.dat_date AS 'Date', T1.var_status AS 'Status'
  FROM pos_ar_in T1 LEFT JOIN ame_mt_cus T2 ON T1.var_cusid = T2.var_id
  WHERE T1.var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR T2.var_name LIKE CONCAT('%', COALESCE(P1, ''), '%') ORDER BY T1.var_id;
END //
DELIMITER ;
