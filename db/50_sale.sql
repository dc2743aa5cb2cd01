-- The restaurant sale screen (POS_SALE_RES): its tables, the menu and bill procedures it calls, and seed rows.

-- The dining tables of each table group, the item groups of the menu, and the add-ons offered with an item.
CREATE TABLE pos_otl (var_id VARCHAR(50) NOT NULL, var_name VARCHAR(255), var_groupid VARCHAR(50), int_sort INT, tin_inactive TINYINT(1),
  PRIMARY KEY (var_id));
CREATE TABLE pos_ite_gro (var_id VARCHAR(50) NOT NULL, var_name VARCHAR(255), var_img VARCHAR(255), int_sort INT, tin_inactive TINYINT(1),
  var_ite_otlid VARCHAR(50), PRIMARY KEY (var_id));
CREATE TABLE pos_ite_addon (var_itemid VARCHAR(50) NOT NULL, var_addonid VARCHAR(50) NOT NULL, int_sort INT, PRIMARY KEY (var_itemid, var_addonid));

-- Every change of a bill header is logged; each user's poll (POS_PRO_SYS_OTL_REFRESH_GET) reads what came since its last one.
CREATE TABLE pos_sys_otl_refresh (int_id INT NOT NULL AUTO_INCREMENT, var_otlid VARCHAR(50), var_type VARCHAR(50), PRIMARY KEY (int_id));
CREATE TABLE pos_sys_otl_refresh_uid (var_uid VARCHAR(50) NOT NULL, int_id INT, PRIMARY KEY (var_uid));
CREATE TRIGGER pos_bill_ai AFTER INSERT ON pos_bill FOR EACH ROW
  INSERT INTO pos_sys_otl_refresh (var_otlid, var_type) VALUES (NEW.var_otlid, NEW.var_type);
CREATE TRIGGER pos_bill_au AFTER UPDATE ON pos_bill FOR EACH ROW
  INSERT INTO pos_sys_otl_refresh (var_otlid, var_type) VALUES (NEW.var_otlid, NEW.var_type);
CREATE TRIGGER pos_bill_ad AFTER DELETE ON pos_bill FOR EACH ROW
  INSERT INTO pos_sys_otl_refresh (var_otlid, var_type) VALUES (OLD.var_otlid, OLD.var_type);

DELIMITER //
-- A layout setting of ame_sys_config as a number, at least 1.
CREATE FUNCTION POS_FUN_CONFIG_NUM(P1 VARCHAR(50)) RETURNS INT
BEGIN
  RETURN GREATEST(COALESCE((SELECT var_name FROM ame_sys_config WHERE var_id = P1) + 0, 1), 1);
END //

-- Table groups, P1 = page. T0 the groups; T1 page count, buttons per page.
CREATE PROCEDURE POS_PRO_LOAD_MENU_OTL_GRO_NEW(IN P1 INT)
BEGIN
  DECLARE C INT DEFAULT POS_FUN_CONFIG_NUM('POS_OTL_GRO');
  DECLARE O INT DEFAULT (GREATEST(P1, 1) - 1) * C;
  SELECT var_id, var_name FROM pos_otl_gro WHERE COALESCE(tin_inactive, 0) = 0 ORDER BY int_sort, var_id LIMIT C OFFSET O;
  SELECT CEIL(COUNT(*) / C) AS int_page, C AS int_col FROM pos_otl_gro WHERE COALESCE(tin_inactive, 0) = 0;
END //

-- Tables of group P1, page P2, with the guests and start of their open bills. T1 page count, columns, rows.
CREATE PROCEDURE POS_PRO_LOAD_MENU_OTL_NEW(IN P1 VARCHAR(50), IN P2 INT)
BEGIN
  DECLARE C INT DEFAULT POS_FUN_CONFIG_NUM('POS_OTL_COL');
  DECLARE R INT DEFAULT POS_FUN_CONFIG_NUM('POS_OTL_ROW');
  DECLARE N INT DEFAULT C * R;
  DECLARE O INT DEFAULT (GREATEST(P2, 1) - 1) * N;
  SELECT T1.var_id, T1.var_name, SUM(T2.int_cus_count) AS int_cus_count, MIN(T2.dat_date) AS dat_date
  FROM pos_otl T1 LEFT JOIN pos_bill T2 ON T2.var_otlid = T1.var_id
  WHERE T1.var_groupid = P1 AND COALESCE(T1.tin_inactive, 0) = 0
  GROUP BY T1.var_id, T1.var_name, T1.int_sort ORDER BY T1.int_sort, T1.var_id LIMIT N OFFSET O;
  SELECT CEIL(COUNT(*) / N) AS int_page, C AS int_col, R AS int_row FROM pos_otl
  WHERE var_groupid = P1 AND COALESCE(tin_inactive, 0) = 0;
END //

-- One table's guests and start (P1 table, P2 type); no row when it has no open bill.
CREATE PROCEDURE POS_PRO_LOAD_MENU_OTL_NEW1(IN P1 VARCHAR(50), IN P2 VARCHAR(50))
BEGIN
  SELECT SUM(int_cus_count) AS int_cus_count, MIN(dat_date) AS dat_date FROM pos_bill WHERE var_otlid = P1 HAVING COUNT(*) > 0;
END //

-- The tables and orders whose bills changed since user P1's last poll.
CREATE PROCEDURE POS_PRO_SYS_OTL_REFRESH_GET(IN P1 VARCHAR(50))
BEGIN
  DECLARE M INT DEFAULT (SELECT COALESCE(MAX(int_id), 0) FROM pos_sys_otl_refresh);
  DECLARE L INT DEFAULT (SELECT int_id FROM pos_sys_otl_refresh_uid WHERE var_uid = P1);
  SELECT DISTINCT var_otlid, var_type FROM pos_sys_otl_refresh WHERE int_id > COALESCE(L, M) AND int_id <= M;
  REPLACE INTO pos_sys_otl_refresh_uid (var_uid, int_id) VALUES (P1, M);
  DELETE FROM pos_sys_otl_refresh WHERE int_id <= (SELECT MIN(int_id) FROM pos_sys_otl_refresh_uid);
END //

-- Open take-away orders (bills of type Take Away, except the one not yet numbered), page P1. T1 page count, columns, rows.
CREATE PROCEDURE POS_PRO_LOAD_MENU_TAKE_AWAY_NEW(IN P1 INT)
BEGIN
  DECLARE C INT DEFAULT POS_FUN_CONFIG_NUM('POS_TAKE_AWAY_COL');
  DECLARE R INT DEFAULT POS_FUN_CONFIG_NUM('POS_TAKE_AWAY_ROW');
  DECLARE N INT DEFAULT C * R;
  DECLARE O INT DEFAULT (GREATEST(P1, 1) - 1) * N;
  SELECT var_otlid AS var_id, var_otlid AS var_name, COALESCE(MAX(var_cusid), '') AS var_cusid,
    COALESCE(MAX(var_cusname), '') AS var_cusname, COALESCE(MAX(var_addr), '') AS var_addr, COALESCE(MAX(var_tel), '') AS var_tel,
    MIN(dat_date) AS dat_date
  FROM pos_bill WHERE var_type = 'Take Away' AND var_otlid <> 'NEW' GROUP BY var_otlid ORDER BY MIN(dat_date), var_otlid
  LIMIT N OFFSET O;
  SELECT CEIL(COUNT(DISTINCT var_otlid) / N) AS int_page, C AS int_col, R AS int_row FROM pos_bill
  WHERE var_type = 'Take Away' AND var_otlid <> 'NEW';
END //

-- The open bills of table or order P1: T0 the headers (int_billid and the tab caption first, as GenerateBill reads them
-- by position), T1 the lines, main lines before their add-ons.
CREATE PROCEDURE POS_PRO_LOAD_MENU_OTL_DET_NEW(IN P1 VARCHAR(50))
BEGIN
  SELECT int_billid, CONCAT('Bill ', int_billid) AS var_billname, var_otlid, var_type, var_cusid, var_cusname, var_pricecode, var_cur,
    var_cardid, var_tel, var_addr, dou_sub, dou_disper, dou_disdol, dou_afterdis, dou_taxper, dou_taxdol, dou_taxper1, dou_taxdol1,
    dou_svcper, dou_svcdol, dou_net, dou_tip, var_uid, int_cus_count, COALESCE(tin_print, 0) AS tin_print, var_appid, dat_date, var_uname, var_load, var_person,
    0 AS bol_bom
  FROM pos_bill WHERE var_otlid = P1 ORDER BY int_billid;
  SELECT *, 0 AS bol_set_edit, 0 AS int_id FROM pos_bill_det WHERE var_otlid = P1 ORDER BY int_billid, int_line_main, tin_addon, int_line;
END //

-- Item groups, page P1: T0 the groups, T1 the image root, T2 page count, buttons per page.
CREATE PROCEDURE POS_PRO_LOAD_MENU_ITE_GRO_NEW(IN P1 INT)
BEGIN
  DECLARE C INT DEFAULT POS_FUN_CONFIG_NUM('POS_ITE_GRO');
  DECLARE O INT DEFAULT (GREATEST(P1, 1) - 1) * C;
  SELECT var_id, var_name, COALESCE(var_img, '') AS var_img FROM pos_ite_gro WHERE COALESCE(tin_inactive, 0) = 0
  ORDER BY int_sort, var_id LIMIT C OFFSET O;
  SELECT COALESCE((SELECT var_name FROM ame_sys_config WHERE var_id = 'IMG_PATH'), '') AS sys_path;
  SELECT CEIL(COUNT(*) / C) AS int_page, C AS int_col FROM pos_ite_gro WHERE COALESCE(tin_inactive, 0) = 0;
END //

-- Items of group P1, page P2, priced in price code P3 and currency P4: T0 the items, T1 the group's item count, T2 the
-- prices per unit of the page's items, T3 page count, columns, rows.
CREATE PROCEDURE POS_PRO_LOAD_MENU_ITE_NEW(IN P1 VARCHAR(50), IN P2 INT, IN P3 VARCHAR(50), IN P4 VARCHAR(50))
BEGIN
  DECLARE C INT DEFAULT POS_FUN_CONFIG_NUM('POS_ITE_COL');
  DECLARE R INT DEFAULT POS_FUN_CONFIG_NUM('POS_ITE_ROW');
  DECLARE N INT DEFAULT C * R;
  DECLARE O INT DEFAULT (GREATEST(P2, 1) - 1) * N;
  SELECT var_id, var_name, COALESCE(tin_no_disc, 0) AS tin_no_disc, COALESCE(tin_vat, 0) AS tin_vat, COALESCE(tin_sct, 0) AS tin_sct,
    COALESCE(tin_svc, 0) AS tin_svc, COALESCE(var_img, '') AS var_img
  FROM ame_mt_ite WHERE var_groupid = P1 AND COALESCE(tin_inactive, 0) = 0 ORDER BY var_name, var_id LIMIT N OFFSET O;
  SELECT COUNT(*) AS int_count FROM ame_mt_ite WHERE var_groupid = P1 AND COALESCE(tin_inactive, 0) = 0;
  SELECT T1.var_id, T1.var_uomid, T1.dou_price FROM ame_mt_ite_pri T1 INNER JOIN (SELECT var_id FROM ame_mt_ite
      WHERE var_groupid = P1 AND COALESCE(tin_inactive, 0) = 0 ORDER BY var_name, var_id LIMIT N OFFSET O) T2 ON T1.var_id = T2.var_id
  WHERE T1.var_pricecode = P3 AND T1.var_cur = P4 ORDER BY T1.var_id, T1.var_uomid;
  SELECT CEIL(COUNT(*) / N) AS int_page, C AS int_col, R AS int_row FROM ame_mt_ite
  WHERE var_groupid = P1 AND COALESCE(tin_inactive, 0) = 0;
END //

-- The add-ons of item P1, one tile each (its first unit), priced in the default location customer's price code and
-- currency; RN numbers the tiles.
CREATE PROCEDURE POS_PRO_LOAD_MENU_ITE_ADDON_NEW(IN P1 VARCHAR(50))
BEGIN
  SELECT ROW_NUMBER() OVER (ORDER BY T1.int_sort, T1.var_addonid) AS RN, T1.var_addonid AS Id, T2.var_name, T3.var_uomid,
    T3.dou_price, COALESCE(T2.tin_no_disc, 0) AS tin_no_disc, COALESCE(T2.tin_vat, 0) AS tin_vat,
    COALESCE(T2.tin_sct, 0) AS tin_sct, COALESCE(T2.tin_svc, 0) AS tin_svc
  FROM pos_ite_addon T1 INNER JOIN ame_mt_ite T2 ON T1.var_addonid = T2.var_id
    INNER JOIN ame_mt_ite_pri T3 ON T3.var_id = T2.var_id
    INNER JOIN (SELECT C.var_pricecode, C.var_cur FROM ame_mt_loc L INNER JOIN ame_mt_cus C ON L.var_cusid = C.var_id
      WHERE L.tin_default = 1 LIMIT 1) T4 ON T3.var_pricecode = T4.var_pricecode AND T3.var_cur = T4.var_cur
  WHERE T1.var_itemid = P1 AND T3.var_uomid = (SELECT MIN(P.var_uomid) FROM ame_mt_ite_pri P
    WHERE P.var_id = T3.var_id AND P.var_pricecode = T3.var_pricecode AND P.var_cur = T3.var_cur)
  ORDER BY T1.int_sort, T1.var_addonid;
END //
DELIMITER ;

-- Seed rows: the default customer and price code, taxes, line types, approvals, table groups and tables, the menu.
INSERT INTO ame_mt_pri_cod (var_id, tin_inactive) VALUES ('Retail', 0), ('VIP', 0);
INSERT INTO ame_mt_cus (var_id, var_name, var_cur, var_pricecode, var_tel1, var_addr, tin_inactive) VALUES
  ('C00001', 'General', 'USD', 'Retail', '', '', 0), ('C00002', 'Sok Dara', 'USD', 'VIP', '012345678', '12 Riverside', 0);
INSERT INTO pos_tax (dou_vat, dou_stax, dou_svc) VALUES (10, 2, 5);
INSERT INTO pos_ite_type (var_id, int_sort) VALUES ('Serve', 1), ('Hold', 2), ('Take Out', 3);
INSERT INTO pos_sys_auth (int_id, var_name, tin_req) VALUES
  (10, 'Remove Item', 1), (20, 'Remove Sent Item', 1), (30, 'Remove Set Item', 1), (40, 'Change Item', 1),
  (50, 'Change Sent Item', 1), (60, 'Change Item of Printed Bill', 1), (70, 'Bill Discount', 1), (80, 'Discount Printed Bill', 1),
  (110, 'Service Charge', 1), (120, 'Service Charge Printed Bill', 1), (130, 'VAT', 1), (140, 'VAT Printed Bill', 1),
  (141, 'Specific Tax', 1), (142, 'Specific Tax Printed Bill', 1), (170, 'Open Drawer', 1), (180, 'Void Invoice', 1),
  (190, 'Reprint Invoice', 1);
INSERT INTO ame_user_right (var_id, var_form, var_action) VALUES
  ('CASHIER', 'POS_SALE_RES', 'View'), ('CASHIER', 'MT_CUS', 'Add'), ('CASHIER', 'MT_CUS', 'Edit');
INSERT INTO pos_otl_gro (var_id, var_name, int_sort, tin_inactive) VALUES ('TG1', 'Hall', 1, 0), ('TG2', 'Terrace', 2, 0);
INSERT INTO pos_otl (var_id, var_name, var_groupid, int_sort, tin_inactive) VALUES
  ('T01', 'Table 1', 'TG1', 1, 0), ('T02', 'Table 2', 'TG1', 2, 0), ('T03', 'Table 3', 'TG1', 3, 0), ('T04', 'Table 4', 'TG1', 4, 0),
  ('T05', 'Table 5', 'TG2', 1, 0), ('T06', 'Table 6', 'TG2', 2, 0);
INSERT INTO pos_ite_gro (var_id, var_name, int_sort, tin_inactive, var_ite_otlid) VALUES
  ('01', 'Food', 1, 0, 'K1'), ('02', 'Drinks', 2, 0, 'B1'), ('03', 'Extras', 3, 0, 'K1');
INSERT INTO ame_mt_ite (var_id, var_name, tin_inactive, tin_no_disc, var_groupid, tin_vat, tin_sct, tin_svc) VALUES
  ('I001', 'Fried Rice', 0, 0, '01', 0, 0, 0), ('I002', 'Noodle Soup', 0, 0, '01', 1, 0, 1),
  ('I003', 'Iced Coffee', 0, 0, '02', 0, 0, 0), ('I004', 'Beer', 0, 1, '02', 1, 1, 0),
  ('A001', 'Extra Egg', 0, 0, '03', 0, 0, 0), ('A002', 'Extra Cheese', 0, 0, '03', 0, 0, 0);
INSERT INTO ame_mt_ite_uom (var_id, var_uomid, var_barcode) VALUES
  ('I001', 'PLATE', '8850001'), ('I002', 'BOWL', '8850002'), ('I003', 'CUP', '8850003'), ('I003', 'LARGE', '8850013'),
  ('I004', 'CAN', '8850004'), ('A001', 'PCS', '8850101'), ('A002', 'PCS', '8850102');
INSERT INTO ame_mt_ite_pri (var_id, var_uomid, var_pricecode, var_cur, dou_price) VALUES
  ('I001', 'PLATE', 'Retail', 'USD', 4), ('I002', 'BOWL', 'Retail', 'USD', 5), ('I003', 'CUP', 'Retail', 'USD', 2),
  ('I003', 'LARGE', 'Retail', 'USD', 3), ('I004', 'CAN', 'Retail', 'USD', 2.5), ('A001', 'PCS', 'Retail', 'USD', 0.5),
  ('A002', 'PCS', 'Retail', 'USD', 1), ('I001', 'PLATE', 'VIP', 'USD', 3.5), ('I002', 'BOWL', 'VIP', 'USD', 4.5);
INSERT INTO pos_ite_addon (var_itemid, var_addonid, int_sort) VALUES ('I001', 'A001', 1), ('I001', 'A002', 2);
