-- What the maker's forms (CustomClass: MT_UPLOAD, MT_EXC_RAT, GL_JE) keep: the attachment root and
-- the functional currency (ame_sys_config), journal entry lines, and exchange rates
-- with the routines that read them.
INSERT INTO ame_sys_config (var_id, var_name) VALUES ('ATTACH_PATH', 'File\\ATTACH'), ('FUN_CUR', 'USD');

CREATE TABLE ame_gl_je_det (
  var_id VARCHAR(50) NOT NULL, int_line INT NOT NULL, var_accid VARCHAR(50), var_desc VARCHAR(500), dou_debit DOUBLE,
  dou_credit DOUBLE,
  PRIMARY KEY (var_id, int_line));

-- dou_rate: units of the functional currency for one unit of var_cur, from dat_date on.
CREATE TABLE ame_mt_cur_rate (
  var_cur VARCHAR(50) NOT NULL, dat_date DATE NOT NULL, dou_rate DOUBLE,
  PRIMARY KEY (var_cur, dat_date));

DELIMITER //
-- Rate of P1 on date P2: 1 for the functional currency, else the last rate entered on or before P2.
CREATE FUNCTION ame_fun_rate(P1 VARCHAR(50), P2 DATE) RETURNS DOUBLE READS SQL DATA
  RETURN IF(P1 = (SELECT var_name FROM ame_sys_config WHERE var_id = 'FUN_CUR'), 1,
    (SELECT dou_rate FROM ame_mt_cur_rate WHERE var_cur = P1 AND dat_date <= P2 ORDER BY dat_date DESC LIMIT 1))//

CREATE FUNCTION pos_fun_get_rate(P1 VARCHAR(50)) RETURNS DOUBLE READS SQL DATA
  RETURN ame_fun_rate(P1, CURDATE())//

-- DEC_FUN: T0 decimals of the functional currency, T1 its id. DEC_FOR: T0 today's rate of P2, T1 its decimals.
CREATE PROCEDURE AME_PRO_LOAD_CUR_RATE_DEC(IN P1 VARCHAR(20), IN P2 VARCHAR(50))
BEGIN
  DECLARE fun VARCHAR(50) DEFAULT (SELECT var_name FROM ame_sys_config WHERE var_id = 'FUN_CUR');
  IF P1 = 'DEC_FUN' THEN
    SELECT int_qty, int_price, int_amt, int_per FROM ame_sys_decimal WHERE var_id = fun;
    SELECT var_id FROM ame_mt_cur WHERE var_id = fun;
  ELSE
    SELECT dou_rate FROM (SELECT ame_fun_rate(P2, CURDATE()) AS dou_rate) T WHERE dou_rate IS NOT NULL;
    SELECT int_price, int_amt, int_rate FROM ame_sys_decimal WHERE var_id = P2;
  END IF;
END//

-- P1 currency (blank = functional), P2 module, P3 date 'yyyy-MM-dd': its decimals and its rate on that date.
CREATE PROCEDURE AME_PRO_LOAD_CUR_RATE_DEC_NEW(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(10))
BEGIN
  DECLARE fun VARCHAR(50) DEFAULT (SELECT var_name FROM ame_sys_config WHERE var_id = 'FUN_CUR');
  DECLARE cur VARCHAR(50) DEFAULT COALESCE(NULLIF(P1, ''), fun);
  DECLARE rate DOUBLE DEFAULT ame_fun_rate(cur, P3);
  DECLARE def TINYINT(1) DEFAULT (cur = fun);
  SELECT D.int_qty AS C_DEC_QTY, D.int_price AS C_DEC_UP, D.int_amt AS C_DEC_AMT, D.int_per AS C_DEC_PER,
    D.int_rate AS C_DEC_RATE, C.var_id AS C_CUR, rate AS C_RATE, 1 / rate AS C_VALUE, 'Home To Foreign' AS C_TYPE,
    def AS C_DEF
  FROM ame_mt_cur C INNER JOIN ame_sys_decimal D ON D.var_id = C.var_id WHERE C.var_id = cur;
END//
DELIMITER ;
