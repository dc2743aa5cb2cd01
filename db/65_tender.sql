-- The restaurant tender (POS_TENDER_RES) and the invoice list (POS_INV_LIST): reprint and void, with seed rows.

DELIMITER //
-- Invoices dated P1 to P2 whose id holds P3, newest first; the void list (P4 = 'FALSE') leaves out posted and closed ones.
CREATE PROCEDURE POS_PRO_LOAD_INV_NEW(IN P1 DATE, IN P2 DATE, IN P3 VARCHAR(50), IN P4 VARCHAR(10))
BEGIN
  SELECT T1.var_id, T1.dat_date, COALESCE(T2.var_name, T1.var_create, '') AS var_empname,
    COALESCE(T3.var_name, T1.var_otlid, '') AS var_otlname, T1.dou_net, T1.var_status, T1.var_shiftid
  FROM pos_ar_in T1 LEFT JOIN ame_user T2 ON T1.var_create = T2.var_id LEFT JOIN pos_otl T3 ON T1.var_otlid = T3.var_id
  WHERE DATE(T1.dat_date) BETWEEN P1 AND P2 AND T1.var_id LIKE CONCAT('%', COALESCE(P3, ''), '%')
    AND (P4 = 'TRUE' OR T1.var_status IN ('Open', 'Deleted'))
  ORDER BY T1.dat_date DESC, T1.var_id DESC;
END //

-- Voids the Open invoice P1 (user P2): it stays as Deleted, which the shift list counts as a void.
CREATE PROCEDURE POS_PRO_VOID_SALE(IN P1 VARCHAR(50), IN P2 VARCHAR(50))
BEGIN
  UPDATE pos_ar_in SET var_status = 'Deleted' WHERE var_id = P1 AND var_status = 'Open';
END //
DELIMITER ;

-- A cash payment method in each POS currency (KHR comes with db/70_card.sql).
INSERT INTO pos_pay_met (var_id, var_name, var_cur, int_sort, tin_inactive) VALUES
  ('CASH-USD', 'Cash USD', 'USD', 1, 0), ('CASH-KHR', 'Cash Riel', 'KHR', 2, 0);
