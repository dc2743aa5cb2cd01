-- Shifts: the shift master's detail load, and what POS_SHIFT_OPEN / POS_SHIFT_CLOSE read.
DELIMITER //
-- T0 the active shifts of the till's location (tin_default), T1 their opening cash per currency (pos_shift_mt_det2),
-- T2 the POS currencies: decimals, rate (units of the functional currency for one unit), its inverse, and
-- tin_default = the functional currency.
CREATE PROCEDURE POS_PRO_LOAD_SHIFT_OPEN()
BEGIN
  DECLARE fun VARCHAR(50) DEFAULT (SELECT var_name FROM ame_sys_config WHERE var_id = 'FUN_CUR');
  SELECT T1.var_id, T1.var_name, T1.dat_from, T1.dat_to FROM pos_shift_mt T1
    INNER JOIN ame_mt_loc T2 ON T1.var_locid = T2.var_id AND T2.tin_default = 1
  WHERE COALESCE(T1.tin_inactive, 0) = 0 ORDER BY T1.dat_from, T1.var_id;
  SELECT var_id, var_cur, dou_amt FROM pos_shift_mt_det2;
  SELECT C.var_id, D.int_amt, pos_fun_get_rate(C.var_id) AS dou_rate, 1 / pos_fun_get_rate(C.var_id) AS dou_value,
    C.var_id = fun AS tin_default
  FROM ame_mt_cur C INNER JOIN ame_sys_decimal D ON D.var_id = C.var_id
  WHERE C.tin_pos = 1 AND COALESCE(C.tin_inactive, 0) = 0 ORDER BY C.var_id = fun DESC, C.var_id;
END //
-- P1 module, P2 type (unused), P3 document id. POS_SHIFT: T0 the shift's employees (id, name), T1 its opening cash
-- (currency, amount). POS-AR-IN: T0 the invoice's lines with the item's name, T1 its payments (the adapter's order).
CREATE PROCEDURE AME_PRO_LOAD_DETAIL(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50))
BEGIN
  IF P1 = 'POS_SHIFT' THEN
    SELECT T1.var_empid, COALESCE(T2.var_name, '') AS var_name FROM pos_shift_mt_det1 T1
      LEFT JOIN ame_mt_emp T2 ON T1.var_empid = T2.var_id WHERE T1.var_id = P3 ORDER BY T1.var_empid;
    SELECT var_cur, dou_amt FROM pos_shift_mt_det2 WHERE var_id = P3 ORDER BY var_cur;
  ELSEIF P1 = 'POS-AR-IN' THEN
    SELECT T1.*, COALESCE(T2.var_name, '') AS var_itemname FROM pos_ar_in_det T1 LEFT JOIN ame_mt_ite T2 ON T1.var_item = T2.var_id
    WHERE T1.var_id = P3 ORDER BY T1.int_row;
    SELECT * FROM pos_ar_in_pay_met WHERE var_salid = P3 ORDER BY var_setid;
  END IF;
END //
DELIMITER ;
