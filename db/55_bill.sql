-- The bill actions of the restaurant sale screen: kitchen tickets for the unsent quantities, marking them sent, and
-- merging the bills of a table.

-- Kitchen printer groups (var_type 'Merge Item': one ticket for the group; otherwise one per line); pos_ite_gro.var_ite_otlid
-- is the group each item group's lines go to.
CREATE TABLE pos_ite_otl (var_id VARCHAR(50) NOT NULL, var_name VARCHAR(255), var_printer VARCHAR(255), var_type VARCHAR(50),
  int_noc INT, PRIMARY KEY (var_id));

DELIMITER //
-- The unsent part of bill P2 of table or order P1: T0 its lines (var_ite_otlid the printer group), T1 one row per
-- printer group with the group's quantity and quantity sent.
CREATE PROCEDURE POS_PRO_LOAD_PRINT_KITCHEN(IN P1 VARCHAR(50), IN P2 INT)
BEGIN
  SELECT T3.var_ite_otlid, T1.int_line_main, T1.dou_qty - COALESCE(T1.dou_print, 0) AS dou_qty
  FROM pos_bill_det T1 INNER JOIN ame_mt_ite T2 ON T1.var_itemid = T2.var_id INNER JOIN pos_ite_gro T3 ON T2.var_groupid = T3.var_id
  WHERE T1.var_otlid = P1 AND T1.int_billid = P2 AND T1.dou_qty > COALESCE(T1.dou_print, 0)
  ORDER BY T1.int_line_main, T1.tin_addon, T1.int_line;
  SELECT T4.var_id AS var_ite_otlid, COALESCE(T4.var_printer, '') AS var_printer, COALESCE(T4.var_type, '') AS var_type,
    COALESCE(T4.int_noc, 1) AS int_noc, SUM(T1.dou_qty) AS dou_qty, SUM(COALESCE(T1.dou_print, 0)) AS dou_print
  FROM pos_bill_det T1 INNER JOIN ame_mt_ite T2 ON T1.var_itemid = T2.var_id INNER JOIN pos_ite_gro T3 ON T2.var_groupid = T3.var_id
    INNER JOIN pos_ite_otl T4 ON T3.var_ite_otlid = T4.var_id
  WHERE T1.var_otlid = P1 AND T1.int_billid = P2 AND T1.dou_qty > COALESCE(T1.dou_print, 0)
  GROUP BY T4.var_id, T4.var_printer, T4.var_type, T4.int_noc ORDER BY T4.var_id;
END //

-- Bill P2 of P1 sent to the kitchen: every line's quantity sent.
CREATE PROCEDURE POS_PRO_UPDATE_SEND_QTY(IN P1 VARCHAR(50), IN P2 INT)
BEGIN
  UPDATE pos_bill_det SET dou_print = dou_qty WHERE var_otlid = P1 AND int_billid = P2;
END //

-- All bills of table P1 into its first: the other bills' lines follow its own under new line numbers (add-ons keep
-- their main line), the header is totalled again from the lines and the guests added up.
CREATE PROCEDURE POS_PRO_MERGE_BILL(IN P1 VARCHAR(50))
BEGIN
  DECLARE B INT DEFAULT (SELECT MIN(int_billid) FROM pos_bill WHERE var_otlid = P1);
  DECLARE M INT DEFAULT (SELECT COALESCE(MAX(int_line), 0) FROM pos_bill_det WHERE var_otlid = P1 AND int_billid = B);
  DECLARE C INT DEFAULT (SELECT SUM(int_cus_count) FROM pos_bill WHERE var_otlid = P1);
  CREATE TEMPORARY TABLE pos_tmp_merge AS
    SELECT T1.int_billid, T1.int_line, T1.int_new, COALESCE(T2.int_new, T1.int_line_main) AS int_new_main
    FROM (SELECT int_billid, int_line, int_line_main, M + ROW_NUMBER() OVER (ORDER BY int_billid, int_line) AS int_new
      FROM pos_bill_det WHERE var_otlid = P1 AND int_billid <> B) T1
    LEFT JOIN (SELECT int_billid, int_line, M + ROW_NUMBER() OVER (ORDER BY int_billid, int_line) AS int_new
      FROM pos_bill_det WHERE var_otlid = P1 AND int_billid <> B) T2 ON T2.int_billid = T1.int_billid AND T2.int_line = T1.int_line_main;
  UPDATE pos_bill_det T1 INNER JOIN pos_tmp_merge T2 ON T1.int_billid = T2.int_billid AND T1.int_line = T2.int_line
  SET T1.int_billid = B, T1.int_line = T2.int_new, T1.int_line_main = T2.int_new_main WHERE T1.var_otlid = P1;
  DROP TEMPORARY TABLE pos_tmp_merge;
  UPDATE pos_bill T1
    INNER JOIN (SELECT SUM(dou_sub) AS S, SUM(dou_disdol) AS D, SUM(dou_taxdol) AS T, SUM(dou_taxdol1) AS T1, SUM(dou_svcdol) AS V,
      SUM(dou_net) AS N FROM pos_bill_det WHERE var_otlid = P1) T2
    LEFT JOIN ame_sys_decimal T4 ON T4.var_id = T1.var_cur
  SET T1.dou_sub = T2.S, T1.dou_disdol = T2.D, T1.dou_afterdis = T2.S - T2.D,
    T1.dou_disper = COALESCE(ROUND(100 * T2.D / NULLIF(T2.S, 0), COALESCE(T4.int_per, 2)), 0),
    T1.dou_taxdol1 = T2.T1, T1.dou_taxper1 = COALESCE(ROUND(100 * T2.T1 / NULLIF(T2.S - T2.D, 0), COALESCE(T4.int_per, 2)), 0),
    T1.dou_taxdol = T2.T, T1.dou_taxper = COALESCE(ROUND(100 * T2.T / NULLIF(T2.S - T2.D + T2.T1, 0), COALESCE(T4.int_per, 2)), 0),
    T1.dou_svcdol = T2.V, T1.dou_svcper = COALESCE(ROUND(100 * T2.V / NULLIF(T2.S - T2.D, 0), COALESCE(T4.int_per, 2)), 0),
    T1.dou_net = T2.N, T1.int_cus_count = C
  WHERE T1.var_otlid = P1 AND T1.int_billid = B;
  DELETE FROM pos_bill WHERE var_otlid = P1 AND int_billid <> B;
END //
DELIMITER ;

-- Seed rows: the kitchen (one ticket) and the bar (one per line).
INSERT INTO pos_ite_otl (var_id, var_name, var_printer, var_type, int_noc) VALUES
  ('K1', 'Kitchen', 'KITCHEN', 'Merge Item', 1), ('B1', 'Bar', 'BAR', 'Item', 1);
