-- Membership cards: card type details, card balances from their transactions, the card history, and the
-- posting of card transactions to the journal (ame_gl_je / ame_gl_je_det).
-- A transaction's effect on its card (var_cardid), in the card's currency: dou_amt (stored signed) plus the
-- discount, plus the service charge (stored negated) unless it is a refill, where the service is paid in cash;
-- and dou_point. A transfer gives the other card (var_cardid_to) -dou_amt and -dou_point.

-- Currencies with rates (MT_EXC_RAT's caller checks item 4 of the currency list), their decimals; KHR is a POS currency.
INSERT INTO ame_mt_cur (var_id, var_name, var_symbol, tin_pos, tin_inactive) VALUES
  ('CNY', 'Yuan Renminbi', 'CNY', 0, 0), ('EUR', 'Euro', 'EUR', 0, 0), ('GBP', 'Pound Sterling', 'GBP', 0, 0),
  ('JPY', 'Yen', 'JPY', 0, 0), ('KHR', 'Riel', 'KHR', 1, 0);
INSERT INTO ame_sys_decimal (var_id, int_qty, int_price, int_amt, int_per, int_rate) VALUES
  ('CNY', 2, 2, 2, 2, 6), ('EUR', 2, 2, 2, 2, 6), ('GBP', 2, 2, 2, 2, 6), ('JPY', 2, 0, 0, 2, 6), ('KHR', 2, 0, 0, 2, 8);
INSERT INTO ame_mt_cur_rate (var_cur, dat_date, dou_rate) VALUES
  ('CNY', '2000-01-01', 0.14), ('EUR', '2000-01-01', 1.08), ('GBP', '2000-01-01', 1.27), ('JPY', '2000-01-01', 0.0067),
  ('KHR', '2000-01-01', 0.00025);

-- A card type may not be deleted while a card has it.
INSERT INTO ame_sys_in_used (var_formkey, var_table, var_field) VALUES ('POS_CARD_TYPE', 'pos_card', 'var_typeid');

DELIMITER //
-- T0 the type's accounts; T1 discount items, T2 payable items (item, name, uom); T3 point conversion (currency,
-- amount, point); T4 item prices in points (item, name, uom, point).
CREATE PROCEDURE POS_PRO_LOAD_CARD_ITE(IN P1 VARCHAR(50))
BEGIN
  SELECT T1.var_type, COALESCE(T1.var_accid, '') AS var_accid, COALESCE(T2.var_name, '') AS var_name
  FROM ame_mt_acc_set T1 LEFT JOIN ame_mt_acc T2 ON T1.var_accid = T2.var_id
  WHERE T1.var_type LIKE 'MEM-CARD-%' AND T1.var_groupid = P1;
  SELECT T1.var_itemid, COALESCE(T2.var_name, ''), T1.var_uomid FROM pos_card_ite_dis T1 LEFT JOIN ame_mt_ite T2 ON T1.var_itemid = T2.var_id
  WHERE T1.var_typeid = P1 ORDER BY T1.var_itemid, T1.var_uomid;
  SELECT T1.var_itemid, COALESCE(T2.var_name, ''), T1.var_uomid FROM pos_card_ite_pmt T1 LEFT JOIN ame_mt_ite T2 ON T1.var_itemid = T2.var_id
  WHERE T1.var_typeid = P1 ORDER BY T1.var_itemid, T1.var_uomid;
  SELECT var_cur, dou_amt, dou_point FROM pos_card_point_conv WHERE var_typeid = P1 ORDER BY var_cur;
  SELECT T1.var_itemid, COALESCE(T2.var_name, ''), T1.var_uomid, T1.dou_point FROM pos_card_ite_pri_point T1
  LEFT JOIN ame_mt_ite T2 ON T1.var_itemid = T2.var_id WHERE T1.var_typeid = P1 ORDER BY T1.var_itemid, T1.var_uomid;
END //

-- Adds P2 (1 or -1) times the effect of transaction P1 to its cards.
CREATE PROCEDURE POS_PRO_CARD_TRAN_APPLY(IN P1 VARCHAR(50), IN P2 INT)
BEGIN
  UPDATE pos_card C INNER JOIN pos_card_tran T ON C.var_id = T.var_cardid
  SET C.dou_amt = COALESCE(C.dou_amt, 0) + P2 * (COALESCE(T.dou_amt, 0) + COALESCE(T.dou_disdol, 0)
        + IF(T.var_type = 'Refill Amount', 0, COALESCE(T.dou_svcdol, 0))),
      C.dou_point = COALESCE(C.dou_point, 0) + P2 * COALESCE(T.dou_point, 0)
  WHERE T.var_id = P1;
  UPDATE pos_card C INNER JOIN pos_card_tran T ON C.var_id = T.var_cardid_to
  SET C.dou_amt = COALESCE(C.dou_amt, 0) - P2 * COALESCE(T.dou_amt, 0), C.dou_point = COALESCE(C.dou_point, 0) - P2 * COALESCE(T.dou_point, 0)
  WHERE T.var_id = P1 AND T.var_type IN ('Transfer Amount', 'Transfer Point');
END //

CREATE PROCEDURE POS_PRO_UPDATE_CARD(IN P1 VARCHAR(50))
BEGIN
  CALL POS_PRO_CARD_TRAN_APPLY(P1, 1);
END //

-- Undoes transaction P1 on its cards; P2 = 1 also deletes it (the caller writes it again).
CREATE PROCEDURE POS_PRO_CARD_TRAN_REVERSE(IN P1 VARCHAR(50), IN P2 INT)
BEGIN
  CALL POS_PRO_CARD_TRAN_APPLY(P1, -1);
  IF P2 = 1 THEN DELETE FROM pos_card_tran WHERE var_id = P1; END IF;
END //

-- Card P1's history, oldest first: T0 amounts, T1 points, each with its running balance.
CREATE PROCEDURE POS_PRO_LOAD_CARD_TRANS(IN P1 VARCHAR(50))
BEGIN
  SELECT var_id AS 'ID', datt_date AS 'Tran. Date', amt AS 'Amount', dis AS 'Discount', svc AS 'Service Charge',
    SUM(amt + dis + IF(var_type = 'Refill Amount', 0, svc)) OVER (ORDER BY datt_date, var_id) AS 'Balance Amount'
  FROM (SELECT var_id, datt_date, var_type, COALESCE(dou_amt, 0) AS amt, COALESCE(dou_disdol, 0) AS dis, COALESCE(dou_svcdol, 0) AS svc
        FROM pos_card_tran WHERE var_cardid = P1 AND var_type NOT LIKE '%Point' AND COALESCE(var_status, '') <> 'Deleted'
        UNION ALL
        SELECT var_id, datt_date, var_type, -COALESCE(dou_amt, 0), 0, 0
        FROM pos_card_tran WHERE var_cardid_to = P1 AND var_type = 'Transfer Amount' AND COALESCE(var_status, '') <> 'Deleted') T
  ORDER BY datt_date, var_id;
  SELECT var_id AS 'ID', datt_date AS 'Tran. Date', pnt AS 'Point', SUM(pnt) OVER (ORDER BY datt_date, var_id) AS 'Balance Point'
  FROM (SELECT var_id, datt_date, COALESCE(dou_point, 0) AS pnt
        FROM pos_card_tran WHERE var_cardid = P1 AND var_type LIKE '%Point' AND COALESCE(var_status, '') <> 'Deleted'
        UNION ALL
        SELECT var_id, datt_date, -COALESCE(dou_point, 0)
        FROM pos_card_tran WHERE var_cardid_to = P1 AND var_type = 'Transfer Point' AND COALESCE(var_status, '') <> 'Deleted') T
  ORDER BY datt_date, var_id;
END //

-- The account of type P1 (MEM-CARD-*) of card P2's card type.
CREATE FUNCTION POS_FUN_CARD_ACC(P1 VARCHAR(50), P2 VARCHAR(50)) RETURNS VARCHAR(50) READS SQL DATA
  RETURN (SELECT A.var_accid FROM pos_card C INNER JOIN ame_mt_acc_set A ON A.var_type = P1 AND A.var_groupid = C.var_typeid
          WHERE C.var_id = P2 LIMIT 1)//

-- Writes journal entry P2 of transaction P1 in the functional currency: cash (the location's CASH-RCP), the cards
-- (MEM-CARD-PAY), the discount given (MEM-CARD-DIS) and the service charge earned (MEM-CARD-SVC). Points post nothing.
CREATE PROCEDURE POS_PRO_CARD_TRAN_JE(IN P1 VARCHAR(50), IN P2 INT)
BEGIN
  DECLARE a, d, s DOUBLE;
  DECLARE typ, loc, c1, c2 VARCHAR(50);
  SELECT COALESCE(dou_funamt, 0), COALESCE(dou_fundisdol, 0), -COALESCE(dou_funsvcdol, 0), var_type, var_locid, var_cardid, var_cardid_to
  INTO a, d, s, typ, loc, c1, c2 FROM pos_card_tran WHERE var_id = P1;
  DELETE FROM ame_gl_je_det WHERE var_id = P2;
  DELETE FROM ame_gl_je WHERE var_id = P2;
  INSERT INTO ame_gl_je (var_id, dat_date, var_ref, var_desc)
    SELECT P2, datt_date, var_id, CONCAT(var_type, ' ', var_cardid) FROM pos_card_tran WHERE var_id = P1;
  -- amt > 0 is a debit, amt < 0 a credit.
  INSERT INTO ame_gl_je_det (var_id, int_line, var_accid, var_desc, dou_debit, dou_credit)
    SELECT P2, ROW_NUMBER() OVER (ORDER BY n), acc, des, GREATEST(amt, 0), GREATEST(-amt, 0) FROM (
      SELECT 1 AS n, (SELECT var_accid FROM ame_mt_acc_set WHERE var_type = 'CASH-RCP' AND var_groupid = loc LIMIT 1) AS acc, 'Cash' AS des,
        IF(typ LIKE 'Transfer%', 0, a + IF(typ = 'Refill Amount', s, 0)) AS amt
      UNION ALL SELECT 2, POS_FUN_CARD_ACC('MEM-CARD-PAY', c1), CONCAT('Card ', c1), -(a + d - IF(typ = 'Refill Amount', 0, s))
      UNION ALL SELECT 3, POS_FUN_CARD_ACC('MEM-CARD-PAY', c2), CONCAT('Card ', c2), IF(typ LIKE 'Transfer%', a, 0)
      UNION ALL SELECT 4, POS_FUN_CARD_ACC('MEM-CARD-DIS', c1), 'Discount', d
      UNION ALL SELECT 5, POS_FUN_CARD_ACC('MEM-CARD-SVC', c1), 'Service charge', -s) L
    WHERE amt <> 0;
END //

-- Posts transaction P1 (P2 the user) under the next journal number.
CREATE PROCEDURE POS_PRO_POST_CARD_TRAN_1(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT, IN P4 INT, IN P5 INT, IN P6 INT)
BEGIN
  DECLARE J INT DEFAULT (SELECT COALESCE(MAX(CAST(var_id AS UNSIGNED)), 0) + 1 FROM ame_gl_je);
  CALL POS_PRO_CARD_TRAN_JE(P1, J);
  UPDATE pos_card_tran SET int_jid = J, var_status = 'Posted' WHERE var_id = P1;
END //

-- P3 = 1 writes posted transaction P1's journal entry again; P3 = 0 deletes the entry and marks the transaction Deleted (its
-- effect on the cards is already undone by the caller).
CREATE PROCEDURE POS_PRO_POST_CARD_TRAN_2(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  DECLARE J INT DEFAULT (SELECT int_jid FROM pos_card_tran WHERE var_id = P1);
  IF P3 = 1 THEN
    CALL POS_PRO_CARD_TRAN_JE(P1, J);
    UPDATE pos_card_tran SET var_status = 'Posted' WHERE var_id = P1;
  ELSE
    DELETE FROM ame_gl_je_det WHERE var_id = J;
    DELETE FROM ame_gl_je WHERE var_id = J;
    UPDATE pos_card_tran SET var_status = 'Deleted', int_jid = NULL WHERE var_id = P1;
  END IF;
END //
DELIMITER ;
