-- Tables the code in src/ uses. Column order = the order forms add rows by position (see AME_PRO_LOAD_ADAPTER).
SET default_storage_engine = InnoDB;
SET NAMES utf8mb4;

-- POS front of house
CREATE TABLE pos_bill (
  var_otlid VARCHAR(50) NOT NULL, int_billid INT NOT NULL, var_type VARCHAR(50), var_cusid VARCHAR(50), var_cusname VARCHAR(255),
  var_pricecode VARCHAR(50), var_cur VARCHAR(50), var_cardid VARCHAR(50), var_tel VARCHAR(255), var_addr VARCHAR(500),
  dou_sub DOUBLE, dou_disper DOUBLE, dou_disdol DOUBLE, dou_afterdis DOUBLE, dou_taxper DOUBLE, dou_taxdol DOUBLE,
  dou_taxper1 DOUBLE, dou_taxdol1 DOUBLE, dou_svcper DOUBLE, dou_svcdol DOUBLE, dou_net DOUBLE, dou_tip DOUBLE,
  var_uid VARCHAR(50), int_cus_count INT, tin_print TINYINT(1), var_appid VARCHAR(50), dat_date DATETIME,
  var_uname VARCHAR(255), var_load VARCHAR(255), var_person VARCHAR(50),
  PRIMARY KEY (var_otlid, int_billid));

CREATE TABLE pos_bill_det (
  var_otlid VARCHAR(50) NOT NULL, int_billid INT NOT NULL, int_line INT NOT NULL, int_line_main INT,
  var_itemid VARCHAR(50), var_itemname VARCHAR(255), var_uomid VARCHAR(50),
  dou_price DOUBLE, dou_qty DOUBLE, dou_sub DOUBLE, dou_disper DOUBLE, dou_disdol DOUBLE, dou_afterdis DOUBLE,
  dou_taxper DOUBLE, dou_taxdol DOUBLE, dou_taxper1 DOUBLE, dou_taxdol1 DOUBLE, dou_svcper DOUBLE, dou_svcdol DOUBLE,
  dou_net DOUBLE, dou_print DOUBLE, tin_addon TINYINT(1), tin_no_disc TINYINT(1), tin_vat TINYINT(1), tin_sct TINYINT(1),
  tin_svc TINYINT(1), var_pricecode VARCHAR(50), var_type VARCHAR(50), var_desc VARCHAR(500),
  var_otlid_from VARCHAR(50), var_otlname_from VARCHAR(255), int_person INT,
  PRIMARY KEY (var_otlid, int_billid, int_line));

CREATE TABLE pos_sys_auth (int_id INT NOT NULL, var_name VARCHAR(255), tin_req TINYINT(1), PRIMARY KEY (int_id));

CREATE TABLE pos_sys_auth_det (
  var_locid VARCHAR(50), int_id INT, dat_date DATETIME, var_uid_auth VARCHAR(50), var_uid VARCHAR(50), var_shiftid VARCHAR(50),
  var_otlid VARCHAR(50), var_salid VARCHAR(50), var_desc VARCHAR(500),
  var_itemid VARCHAR(50), var_itemname VARCHAR(255), var_uomid VARCHAR(50), dou_price DOUBLE, dou_qty DOUBLE, dou_sub DOUBLE,
  dou_disper DOUBLE, dou_disdol DOUBLE, dou_afterdis DOUBLE, dou_taxper DOUBLE, dou_taxdol DOUBLE, dou_taxper1 DOUBLE,
  dou_taxdol1 DOUBLE, dou_svcper DOUBLE, dou_svcdol DOUBLE, dou_net DOUBLE,
  var_itemid_to VARCHAR(50), var_itemname_to VARCHAR(255), var_uomid_to VARCHAR(50), dou_price_to DOUBLE, dou_qty_to DOUBLE,
  dou_sub_to DOUBLE, dou_disper_to DOUBLE, dou_disdol_to DOUBLE, dou_afterdis_to DOUBLE, dou_taxper_to DOUBLE,
  dou_taxdol_to DOUBLE, dou_taxper1_to DOUBLE, dou_taxdol1_to DOUBLE, dou_svcper_to DOUBLE, dou_svcdol_to DOUBLE, dou_net_to DOUBLE);

CREATE TABLE pos_sys_print (var_otlid VARCHAR(50), var_type VARCHAR(50), int_billid INT, dat_date DATETIME);
CREATE TABLE pos_tax (dou_vat DOUBLE, dou_stax DOUBLE, dou_svc DOUBLE);
CREATE TABLE pos_ite_type (var_id VARCHAR(50) NOT NULL, int_sort INT, PRIMARY KEY (var_id));
CREATE TABLE pos_sys_lang (
  LangID VARCHAR(10) NOT NULL, LangName VARCHAR(255), FontName VARCHAR(255), FontSize INT, tin_default TINYINT(1), IsFormLang TINYINT(1),
  PRIMARY KEY (LangID));
CREATE TABLE pos_sys_form_lang (keyword VARCHAR(100), formname VARCHAR(100), var_item VARCHAR(255), var_eng VARCHAR(255), var_kh VARCHAR(255), var_chi VARCHAR(255));

-- POS masters, shifts, cards, invoices, sync
CREATE TABLE pos_otl_gro (var_id VARCHAR(50) NOT NULL, var_name VARCHAR(255), int_sort INT, var_desc VARCHAR(500), tin_inactive TINYINT(1), PRIMARY KEY (var_id));
CREATE TABLE pos_pay_met (
  var_id VARCHAR(50) NOT NULL, var_name VARCHAR(255), var_cur VARCHAR(50), int_sort INT, var_desc VARCHAR(500), tin_inactive TINYINT(1),
  PRIMARY KEY (var_id));
CREATE TABLE pos_cur_note (
  int_id INT NOT NULL, var_cur VARCHAR(50) NOT NULL, var_name VARCHAR(255), var_desc VARCHAR(500), dou_conv DOUBLE, tin_inactive TINYINT(1),
  PRIMARY KEY (var_cur, int_id));
CREATE TABLE pos_loc_ite (var_locid VARCHAR(50) NOT NULL, var_itemid VARCHAR(50) NOT NULL, var_locid_ite VARCHAR(50), PRIMARY KEY (var_locid, var_itemid));

CREATE TABLE pos_shift_mt (
  var_id VARCHAR(50) NOT NULL, var_name VARCHAR(255), var_locid VARCHAR(50), dat_from DATETIME, dat_to DATETIME, var_desc VARCHAR(500),
  tin_inactive TINYINT(1), dat_create DATETIME, var_create VARCHAR(50), dat_modify DATETIME, var_modify VARCHAR(50),
  PRIMARY KEY (var_id));
CREATE TABLE pos_shift_mt_det1 (var_id VARCHAR(50) NOT NULL, var_empid VARCHAR(50) NOT NULL, PRIMARY KEY (var_id, var_empid));
CREATE TABLE pos_shift_mt_det2 (var_id VARCHAR(50) NOT NULL, var_cur VARCHAR(50) NOT NULL, dou_amt DOUBLE, PRIMARY KEY (var_id, var_cur));
CREATE TABLE pos_shift (
  var_id VARCHAR(50) NOT NULL, var_shiftid VARCHAR(50), var_locid VARCHAR(50), var_uid_in VARCHAR(50), dat_in DATETIME,
  var_status VARCHAR(50), dou_in_total DOUBLE, var_uid_out VARCHAR(50), dat_out DATETIME, dou_out_total DOUBLE,
  PRIMARY KEY (var_id));
CREATE TABLE pos_shift_in_amt (
  var_id VARCHAR(50) NOT NULL, var_cur VARCHAR(50) NOT NULL, dou_amt DOUBLE, dou_rate DOUBLE, dou_value DOUBLE, dou_amt_def DOUBLE,
  PRIMARY KEY (var_id, var_cur));
CREATE TABLE pos_shift_out_amt (
  var_id VARCHAR(50) NOT NULL, var_cur VARCHAR(50) NOT NULL, dou_amt DOUBLE, dou_rate DOUBLE, dou_value DOUBLE, dou_amt_def DOUBLE,
  PRIMARY KEY (var_id, var_cur));

CREATE TABLE pos_card (
  var_id VARCHAR(50) NOT NULL, var_prefix VARCHAR(50), var_cusid VARCHAR(50), var_typeid VARCHAR(50), var_locid VARCHAR(50),
  var_cur VARCHAR(50), dou_amt DOUBLE, dou_point DOUBLE, dou_disper DOUBLE, dat_sdate DATETIME, dat_edate DATETIME,
  tin_limit TINYINT(1), tin_reset TINYINT(1), tin_valid TINYINT(1), tin_dismiss TINYINT(1), var_empid VARCHAR(50),
  var_desc VARCHAR(500), var_pin VARCHAR(255), dat_create DATETIME,
  PRIMARY KEY (var_id));
CREATE TABLE pos_card_tran (
  var_id VARCHAR(50) NOT NULL, var_prefix VARCHAR(50), var_cardid VARCHAR(50), var_cardid_to VARCHAR(50), datt_date DATETIME,
  var_type VARCHAR(50), dou_amt DOUBLE, dou_point DOUBLE, var_empid VARCHAR(50), var_locid VARCHAR(50), var_status VARCHAR(50),
  var_desc VARCHAR(500), var_cur VARCHAR(50), dou_rate DOUBLE, dou_rate1 DOUBLE, dou_funamt DOUBLE, dou_disper DOUBLE,
  dou_disdol DOUBLE, dou_fundisdol DOUBLE, dou_svcper DOUBLE, dou_svcdol DOUBLE, dou_funsvcdol DOUBLE, var_salid VARCHAR(50),
  int_jid INT, var_id_to VARCHAR(50),
  PRIMARY KEY (var_id));
CREATE TABLE pos_card_type (
  var_id VARCHAR(50) NOT NULL, var_name VARCHAR(255), var_desc VARCHAR(500), dou_disper DOUBLE, dou_amt DOUBLE, dou_point DOUBLE,
  var_dis_type VARCHAR(50), var_pmt_type VARCHAR(50), tin_refill TINYINT(1), tin_adjust TINYINT(1), tin_transfer TINYINT(1),
  tin_refund TINYINT(1), tin_refill_point TINYINT(1), tin_adjust_point TINYINT(1), tin_transfer_point TINYINT(1),
  tin_refund_point TINYINT(1), tin_amt_neg TINYINT(1), tin_point_neg TINYINT(1), tin_inactive TINYINT(1),
  PRIMARY KEY (var_id));
CREATE TABLE pos_card_ite_dis (var_typeid VARCHAR(50) NOT NULL, var_itemid VARCHAR(50) NOT NULL, var_uomid VARCHAR(50) NOT NULL, PRIMARY KEY (var_typeid, var_itemid, var_uomid));
CREATE TABLE pos_card_ite_pmt (var_typeid VARCHAR(50) NOT NULL, var_itemid VARCHAR(50) NOT NULL, var_uomid VARCHAR(50) NOT NULL, PRIMARY KEY (var_typeid, var_itemid, var_uomid));
CREATE TABLE pos_card_point_conv (var_typeid VARCHAR(50) NOT NULL, var_cur VARCHAR(50) NOT NULL, dou_amt DOUBLE, dou_point DOUBLE, PRIMARY KEY (var_typeid, var_cur));
CREATE TABLE pos_card_ite_pri_point (
  var_typeid VARCHAR(50) NOT NULL, var_itemid VARCHAR(50) NOT NULL, var_uomid VARCHAR(50) NOT NULL, dou_point DOUBLE,
  PRIMARY KEY (var_typeid, var_itemid, var_uomid));

CREATE TABLE pos_ar_in (
  var_id VARCHAR(50) NOT NULL, var_type VARCHAR(50), var_cusid VARCHAR(50), var_empid VARCHAR(50), var_pricecode VARCHAR(50),
  var_status VARCHAR(50), var_ref VARCHAR(255), var_desc VARCHAR(500), var_cur VARCHAR(50), var_prefix VARCHAR(50),
  var_create VARCHAR(50), dat_date DATETIME, dat_create DATETIME,
  dou_sub DOUBLE, dou_disper DOUBLE, dou_disdol DOUBLE, dou_taxper DOUBLE, dou_taxdol DOUBLE, dou_taxper1 DOUBLE, dou_taxdol1 DOUBLE,
  dou_svcper DOUBLE, dou_svcdol DOUBLE, dou_net DOUBLE, dou_paid DOUBLE, dou_change DOUBLE, dou_rate DOUBLE, dou_rate1 DOUBLE,
  dou_funsub DOUBLE, dou_fundisdol DOUBLE, dou_funtaxdol DOUBLE, dou_funtaxdol1 DOUBLE, dou_funsvcdol DOUBLE, dou_funnet DOUBLE,
  dou_funpaid DOUBLE, dou_funchange DOUBLE, tin_taxbfdisc TINYINT(1), var_salmanid VARCHAR(50), var_macid VARCHAR(255),
  var_locid VARCHAR(50), var_otlid VARCHAR(50), dat_from DATETIME, dat_to DATETIME, var_shiftid VARCHAR(50), var_cardid VARCHAR(50),
  int_cus_count INT, dou_rate_khr DOUBLE, int_jid INT,
  PRIMARY KEY (var_id));
CREATE TABLE pos_ar_in_det (
  var_id VARCHAR(50) NOT NULL, int_row INT NOT NULL, var_item VARCHAR(50), num_pck DECIMAL(20,6), num_pis DECIMAL(20,6),
  num_qty DECIMAL(20,6), dou_cosfor DOUBLE, dou_funsub DOUBLE, dou_dispercen DOUBLE, dou_disfun DOUBLE, dou_net DOUBLE,
  var_tax VARCHAR(50), dou_tax DOUBLE, dou_taxdol DOUBLE, dou_funtax DOUBLE, var_tax1 VARCHAR(50), dou_tax1 DOUBLE,
  dou_taxdol1 DOUBLE, dou_funtax1 DOUBLE, var_svc VARCHAR(50), dou_svc DOUBLE, dou_svcdol DOUBLE, dou_funsvc DOUBLE,
  dou_funttl DOUBLE, txt_desc TEXT, num_doc DECIMAL(20,6), num_docdtl DECIMAL(20,6),
  dou_fundisdol DOUBLE, dou_funnet DOUBLE, dou_funtaxdol DOUBLE, dou_funtaxdol1 DOUBLE, dou_funsvcdol DOUBLE, var_uomid VARCHAR(50),
  PRIMARY KEY (var_id, int_row));
-- Positional add AR_IN_POS.9.vb:236: (invoice, method, amount in the method's currency, total, functional total);
-- bol_rec set by name (the adapter sends it as the string 'True').
CREATE TABLE pos_ar_in_pay_met (
  var_salid VARCHAR(50) NOT NULL, var_setid VARCHAR(50) NOT NULL, dou_amt DOUBLE, dou_total DOUBLE, dou_funpaid DOUBLE, bol_rec VARCHAR(10),
  PRIMARY KEY (var_salid, var_setid));
-- Positional add AR_IN_POS.5.vb:233 Rows.Add(1) fills int_line on every row, so it is no key.
CREATE TABLE pos_sys_tem_ar_in (
  int_line INT, tin_stk_type TINYINT(1), dat_date DATETIME, var_doc VARCHAR(50), var_ref VARCHAR(50), var_locid VARCHAR(50),
  var_staid VARCHAR(50), var_iteid VARCHAR(50), var_uomid VARCHAR(50), dou_qty DOUBLE, dou_sqty DOUBLE);
CREATE TABLE pos_ar_in_cur_rate (
  var_salid VARCHAR(50) NOT NULL, var_key VARCHAR(50), var_cur VARCHAR(50) NOT NULL, dou_rate DOUBLE, dou_rate1 DOUBLE,
  dou_sub DOUBLE, dou_disc DOUBLE, dou_tot DOUBLE, dou_vat DOUBLE, dou_wht DOUBLE, dou_svc DOUBLE, dou_recive DOUBLE,
  dou_rec_abv DOUBLE,
  PRIMARY KEY (var_salid, var_cur));

CREATE TABLE pos_sys_syn_master_tbl (var_id VARCHAR(64) NOT NULL, var_con VARCHAR(500), int_id INT, PRIMARY KEY (var_id));

-- Shared ERP tables
CREATE TABLE ame_sys_config (var_id VARCHAR(50) NOT NULL, var_name VARCHAR(500), PRIMARY KEY (var_id));
CREATE TABLE ame_sys_decimal (
  var_id VARCHAR(50) NOT NULL, int_qty INT, int_price INT, int_amt INT, int_per INT, int_rate INT, PRIMARY KEY (var_id));
CREATE TABLE ame_mt_cur (
  var_id VARCHAR(50) NOT NULL, var_name VARCHAR(255), var_symbol VARCHAR(50), tin_pos TINYINT(1), tin_inactive TINYINT(1),
  PRIMARY KEY (var_id));
CREATE TABLE ame_mt_cus (
  var_id VARCHAR(50) NOT NULL, var_name VARCHAR(255), var_cur VARCHAR(50), var_pricecode VARCHAR(50), var_groupid VARCHAR(50),
  var_tel1 VARCHAR(255), var_tel2 VARCHAR(255), var_addr VARCHAR(500), tin_inactive TINYINT(1), var_create VARCHAR(50),
  dat_create DATETIME, var_modify VARCHAR(50), dat_modify DATETIME,
  PRIMARY KEY (var_id));
CREATE TABLE ame_mt_loc (
  var_id VARCHAR(50) NOT NULL, var_name VARCHAR(255), var_name_kh VARCHAR(255), var_cusid VARCHAR(50), var_claid VARCHAR(50),
  tin_default TINYINT(1), tin_server TINYINT(1), tin_inactive TINYINT(1), tin_over_rev TINYINT(1), tin_over_cogs TINYINT(1),
  tin_over_dis TINYINT(1), var_tel1 VARCHAR(255), var_tel2 VARCHAR(255), var_wifi VARCHAR(255), var_addr VARCHAR(500),
  var_prefix VARCHAR(50), var_card_pre VARCHAR(50), var_card_tran_pre VARCHAR(50), var_inv_footer VARCHAR(500),
  var_inv_logo VARCHAR(255),
  PRIMARY KEY (var_id));
CREATE TABLE ame_mt_acc_set (
  var_type VARCHAR(50) NOT NULL, var_groupid VARCHAR(50) NOT NULL, var_subgroupid VARCHAR(50) NOT NULL, var_accid VARCHAR(50),
  PRIMARY KEY (var_type, var_groupid, var_subgroupid));
CREATE TABLE ame_mt_acc (var_id VARCHAR(50) NOT NULL, var_name VARCHAR(255), tin_inactive TINYINT(1), PRIMARY KEY (var_id));
CREATE TABLE ame_mt_cla (var_id VARCHAR(50) NOT NULL, var_name VARCHAR(255), tin_inactive TINYINT(1), PRIMARY KEY (var_id));
CREATE TABLE ame_mt_emp (var_id VARCHAR(50) NOT NULL, var_name VARCHAR(255), tin_inactive TINYINT(1), var_cardid VARCHAR(50), var_tel1 VARCHAR(255),
  var_tel2 VARCHAR(255), PRIMARY KEY (var_id));
CREATE TABLE ame_mt_ite (var_id VARCHAR(50) NOT NULL, var_name VARCHAR(255), tin_inactive TINYINT(1), tin_no_disc TINYINT(1),
  tin_vat TINYINT(1) NOT NULL DEFAULT 0, tin_sct TINYINT(1) NOT NULL DEFAULT 0, var_groupid VARCHAR(50), tin_svc TINYINT(1), var_img VARCHAR(255),
  PRIMARY KEY (var_id));
CREATE TABLE ame_mt_ite_uom (var_id VARCHAR(50) NOT NULL, var_uomid VARCHAR(50) NOT NULL, var_barcode VARCHAR(50), PRIMARY KEY (var_id, var_uomid));
CREATE TABLE ame_mt_ite_pri (
  var_id VARCHAR(50) NOT NULL, var_uomid VARCHAR(50) NOT NULL, var_pricecode VARCHAR(50) NOT NULL, var_cur VARCHAR(50) NOT NULL,
  dou_price DOUBLE,
  PRIMARY KEY (var_id, var_uomid, var_pricecode, var_cur));
CREATE TABLE ame_mt_pri_cod (var_id VARCHAR(50) NOT NULL, tin_inactive TINYINT(1), PRIMARY KEY (var_id));
CREATE TABLE ame_sys_add_cost (var_id VARCHAR(50) NOT NULL, var_name VARCHAR(255), int_line INT, PRIMARY KEY (var_id));
CREATE TABLE ame_user (var_id VARCHAR(50) NOT NULL, var_name VARCHAR(255), var_pwd VARCHAR(255), PRIMARY KEY (var_id));
CREATE TABLE ame_user_app (var_id VARCHAR(50) NOT NULL, var_appid VARCHAR(50) NOT NULL, PRIMARY KEY (var_id, var_appid));
CREATE TABLE ame_ar_quo (
  var_id VARCHAR(50) NOT NULL, dat_date DATETIME, dat_due DATETIME, var_ref VARCHAR(255), var_desc VARCHAR(500), var_cur VARCHAR(50),
  var_pricecode VARCHAR(50), var_term VARCHAR(50), dou_disper DOUBLE, dou_disdol DOUBLE, dou_taxper DOUBLE, dou_taxdol DOUBLE,
  dou_taxper1 DOUBLE, dou_taxdol1 DOUBLE, var_cusid VARCHAR(50), var_empid VARCHAR(50), var_claid VARCHAR(50),
  var_shipid VARCHAR(50), var_shipaddr VARCHAR(500),
  PRIMARY KEY (var_id));
CREATE TABLE ame_ar_so (
  var_id VARCHAR(50) NOT NULL, dat_date DATETIME, dat_due DATETIME, var_ref VARCHAR(255), var_desc VARCHAR(500), var_cur VARCHAR(50),
  var_pricecode VARCHAR(50), var_term VARCHAR(50), dou_disper DOUBLE, dou_disdol DOUBLE, dou_taxper DOUBLE, dou_taxdol DOUBLE,
  dou_taxper1 DOUBLE, dou_taxdol1 DOUBLE, var_cusid VARCHAR(50), var_empid VARCHAR(50), var_claid VARCHAR(50),
  var_shipid VARCHAR(50), var_shipaddr VARCHAR(500), var_po VARCHAR(255),
  PRIMARY KEY (var_id));
CREATE TABLE ame_ar_in (var_id VARCHAR(50) NOT NULL, PRIMARY KEY (var_id));
CREATE TABLE ame_gl_je (
  var_id VARCHAR(50) NOT NULL, dat_date DATETIME, var_ref VARCHAR(255), var_desc VARCHAR(500),
  PRIMARY KEY (var_id));
