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
  END IF;
END //
DELIMITER ;
