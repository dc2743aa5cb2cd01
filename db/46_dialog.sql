-- POS_PRO_LOAD_DIALOG(P1 search, P2 mode, P3/P4 date range): the touch-screen lists of POS_DIALOG and POS_SHIFT_LIST.
DELIMITER //
CREATE PROCEDURE POS_PRO_LOAD_DIALOG(IN P1 VARCHAR(255), IN P2 VARCHAR(50), IN P3 DATETIME, IN P4 DATETIME)
BEGIN
  DECLARE S VARCHAR(257) DEFAULT CONCAT('%', COALESCE(P1, ''), '%');
  IF P2 = 'EMPLOYEE' THEN
    SELECT var_id, var_name, var_cardid, var_tel1, var_tel2 FROM ame_mt_emp
    WHERE COALESCE(tin_inactive, 0) = 0
      AND (var_id LIKE S OR var_name LIKE S OR var_cardid LIKE S OR var_tel1 LIKE S OR var_tel2 LIKE S) ORDER BY var_id;
  ELSEIF P2 = 'SHIFT' THEN
    -- Sales and invoice counts from pos_ar_in of the shift (var_shiftid); Deleted invoices are the voided ones.
    -- dou_def: counted cash out less cash in and sales, once the shift is closed.
    SELECT T1.var_id, COALESCE(T2.var_name, '') AS var_shiftname, T1.var_uid_in, T1.dat_in, T1.dou_in_total,
      COALESCE(T3.dou_sale, 0) AS dou_sale, COALESCE(T3.int_inv_count, 0) AS int_inv_count,
      COALESCE(T3.int_void_count, 0) AS int_void_count, T1.var_uid_out, T1.dat_out, T1.dou_out_total,
      IF(T1.var_status = 'Closed', T1.dou_out_total - T1.dou_in_total - COALESCE(T3.dou_sale, 0), NULL) AS dou_def,
      T1.var_status
    FROM pos_shift T1 LEFT JOIN pos_shift_mt T2 ON T1.var_shiftid = T2.var_id
      LEFT JOIN (SELECT var_shiftid, SUM(IF(var_status = 'Deleted', 0, dou_funnet)) AS dou_sale,
          SUM(var_status <> 'Deleted') AS int_inv_count, SUM(var_status = 'Deleted') AS int_void_count
        FROM pos_ar_in GROUP BY var_shiftid) T3 ON T3.var_shiftid = T1.var_id
    WHERE DATE(T1.dat_in) BETWEEN DATE(P3) AND DATE(P4)
      AND (T1.var_id LIKE S OR T2.var_name LIKE S OR T1.var_uid_in LIKE S OR T1.var_status LIKE S)
    ORDER BY T1.dat_in DESC, T1.var_id;
  ELSEIF P2 IN ('ITEM', 'ITEM_SCAN') THEN
    -- One row per item and unit, priced in the default location customer's price code and currency; rates from pos_tax
    -- where the item carries the tax. ITEM_SCAN: the barcode or id typed in, or a name containing the text.
    SELECT T1.var_id, T1.var_name, T1.var_id AS var_itemcode, COALESCE(T2.var_barcode, '') AS var_barcode, T2.var_uomid,
      COALESCE(T3.dou_price, 0) AS dou_price, IF(T1.tin_sct = 1, T5.dou_stax, 0) AS dou_st, IF(T1.tin_vat = 1, T5.dou_vat, 0) AS dou_vat,
      IF(T1.tin_svc = 1, T5.dou_svc, 0) AS dou_svc, COALESCE(T1.tin_vat, 0) AS tin_vat, COALESCE(T1.tin_sct, 0) AS tin_wht,
      COALESCE(T1.tin_svc, 0) AS tin_svc, COALESCE(T1.tin_no_disc, 0) AS tin_no_disc
    FROM ame_mt_ite T1 INNER JOIN ame_mt_ite_uom T2 ON T1.var_id = T2.var_id
      LEFT JOIN (SELECT C.var_pricecode, C.var_cur FROM ame_mt_loc L INNER JOIN ame_mt_cus C ON L.var_cusid = C.var_id
        WHERE L.tin_default = 1 LIMIT 1) T4 ON 1 = 1
      LEFT JOIN ame_mt_ite_pri T3 ON T3.var_id = T1.var_id AND T3.var_uomid = T2.var_uomid AND T3.var_pricecode = T4.var_pricecode
        AND T3.var_cur = T4.var_cur
      LEFT JOIN (SELECT dou_vat, dou_stax, dou_svc FROM pos_tax LIMIT 1) T5 ON 1 = 1
    WHERE COALESCE(T1.tin_inactive, 0) = 0 AND IF(P2 = 'ITEM_SCAN', T2.var_barcode = P1 OR T1.var_id = P1 OR T1.var_name LIKE S,
      T1.var_id LIKE S OR T1.var_name LIKE S OR T2.var_barcode LIKE S)
    ORDER BY T1.var_name, T1.var_id, T2.var_uomid;
  ELSEIF P2 = 'CUSTOMER' THEN
    SELECT var_id, var_name, var_pricecode, var_cur, var_tel1, var_addr FROM ame_mt_cus
    WHERE COALESCE(tin_inactive, 0) = 0 AND (var_id LIKE S OR var_name LIKE S OR var_tel1 LIKE S) ORDER BY var_id;
  END IF;
END //
DELIMITER ;
