-- Tables of the CustomModule rules: rights, audit log, usage checks, stock check, due dates, system type lists, grid layouts.

-- MyPermission: what a user (ame_user.var_id) may do on a form; var_action is Add, Edit, Delete, Post, Repost,
-- Delete Post, View or Preview. Users with ame_user_app 'POS ADMIN' need no rows.
CREATE TABLE ame_user_right (var_id VARCHAR(50) NOT NULL, var_form VARCHAR(100) NOT NULL, var_action VARCHAR(50) NOT NULL,
  PRIMARY KEY (var_id, var_form, var_action));

-- MyLog
CREATE TABLE ame_sys_log (int_id INT NOT NULL AUTO_INCREMENT, var_uid VARCHAR(50), var_module VARCHAR(50), var_action VARCHAR(50),
  var_ref TEXT, datt_date DATETIME, PRIMARY KEY (int_id));

-- SysInUsed: a record of FormKey may not be deleted while var_table.var_field holds its id.
CREATE TABLE ame_sys_in_used (var_formkey VARCHAR(50) NOT NULL, var_table VARCHAR(64) NOT NULL, var_field VARCHAR(64) NOT NULL,
  PRIMARY KEY (var_formkey, var_table, var_field));
INSERT INTO ame_sys_in_used (var_formkey, var_table, var_field) VALUES
  ('POS_CARD', 'pos_card_tran', 'var_cardid'), ('POS_CARD', 'pos_card_tran', 'var_cardid_to'), ('POS_CARD', 'pos_ar_in', 'var_cardid'),
  ('POS_CARD', 'pos_bill', 'var_cardid'), ('POS_PMT_MET', 'pos_ar_in_pay_met', 'var_setid');

-- SysNegative / SysNegativeMsg: the setting, and the stock on hand per location and item.
INSERT INTO ame_sys_config (var_id, var_name) VALUES ('SYS_NEGATIVE', 'FALSE');
CREATE TABLE ame_stock_bal (var_locid VARCHAR(50) NOT NULL, var_iteid VARCHAR(50) NOT NULL, dou_qty DOUBLE,
  PRIMARY KEY (var_locid, var_iteid));

-- SysDueDate: payment terms (AR_IN_POS's T_SHIFT box holds the term id).
CREATE TABLE ame_mt_pmt_term (var_id VARCHAR(50) NOT NULL, var_name VARCHAR(255), int_day INT, tin_inactive TINYINT(1),
  PRIMARY KEY (var_id));

-- LoadSysType
CREATE TABLE ame_sys_type (var_type VARCHAR(50) NOT NULL, var_name VARCHAR(100) NOT NULL, int_sort INT, PRIMARY KEY (var_type, var_name));
INSERT INTO ame_sys_type (var_type, var_name, int_sort) VALUES
  ('AR_IN_POS_TT', 'General Item Sale', 1), ('AR_IN_POS_TT', 'Apply to GL Account', 2),
  ('POS_CARD_TRAN', 'Refill Amount', 1), ('POS_CARD_TRAN', 'Refund Amount', 2), ('POS_CARD_TRAN', 'Transfer Amount', 3),
  ('POS_CARD_TRAN', 'Refill Point', 4), ('POS_CARD_TRAN', 'Refund Point', 5), ('POS_CARD_TRAN', 'Transfer Point', 6);

-- GridProperty: the columns of a grid, in order (int_width in pixels, 0 = hidden; tin_button 1 = the lookup button, F5).
CREATE TABLE ame_sys_grid (var_keyword VARCHAR(50) NOT NULL, int_line INT NOT NULL, var_name VARCHAR(100), var_header VARCHAR(100),
  int_width INT, tin_check TINYINT(1), tin_readonly TINYINT(1), tin_button TINYINT(1) DEFAULT 0, PRIMARY KEY (var_keyword, int_line));
INSERT INTO ame_sys_grid (var_keyword, int_line, var_name, var_header, int_width, tin_check, tin_readonly, tin_button) VALUES
  ('POS_CUR_NOTE', 1, 'Notes Name', 'Notes Name', 150, 0, 0, 0), ('POS_CUR_NOTE', 2, 'Description', 'Description', 200, 0, 0, 0),
  ('POS_CUR_NOTE', 3, 'Currency Code', 'Currency Code', 100, 0, 0, 1), ('POS_CUR_NOTE', 4, 'Notes Conversion', 'Notes Conversion', 120, 0, 0, 0),
  ('POS_CUR_NOTE', 5, 'Inactive', 'Inactive', 60, 1, 0, 0),
  ('pos_loc_ite', 1, 'Item Id', 'Item Id', 120, 0, 0, 1), ('pos_loc_ite', 2, 'Item Name', 'Item Name', 250, 0, 1, 0),
  ('pos_loc_ite', 3, 'Stock Location Id', 'Stock Location Id', 150, 0, 0, 1);
