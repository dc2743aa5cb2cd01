-- Setup screens: POS location (POS_LOC), table groups (POS_OTL_GRO), payment methods (POS_PMT_MET),
-- approvals (POS_AUTH; the approval codes are seeded in 50_sale.sql).
-- Paged procedures: P1..Pn as the screen's Param, the page last; T0 the page's rows, T1 the page count.

-- A table group may not be deleted while a table (pos_otl) is in it.
INSERT INTO ame_sys_in_used (var_formkey, var_table, var_field) VALUES ('POS_OTL_GRO', 'pos_otl', 'var_groupid');

DELIMITER //
-- One location's POS settings: ame_mt_loc, its class and customer, and its ame_mt_acc_set accounts with their names.
CREATE PROCEDURE POS_LOADING_LOC_DEF_SET(IN P1 VARCHAR(50))
BEGIN
  SELECT COALESCE(L.var_claid, '') AS var_claid, COALESCE(C.var_name, '') AS var_cla_name,
    COALESCE(L.tin_over_rev, 0) AS tin_over_rev, COALESCE(L.tin_over_cogs, 0) AS tin_over_cogs, COALESCE(L.tin_over_dis, 0) AS tin_over_dis,
    COALESCE(S1.var_accid, '') AS Cash_ID, COALESCE(A1.var_name, '') AS Cash_Name,
    COALESCE(S2.var_accid, '') AS SVC_ID, COALESCE(A2.var_name, '') AS SVC_Name,
    COALESCE(S3.var_accid, '') AS TIPS_ID, COALESCE(A3.var_name, '') AS TIPS_Name,
    COALESCE(S4.var_accid, '') AS REVENUE_ID, COALESCE(A4.var_name, '') AS REVENUE_Name,
    COALESCE(S5.var_accid, '') AS COGS_ID, COALESCE(A5.var_name, '') AS COGS_Name,
    COALESCE(S6.var_accid, '') AS DIS_ID, COALESCE(A6.var_name, '') AS DIS_Name,
    COALESCE(L.var_name, '') AS var_name, COALESCE(L.var_name_kh, '') AS var_name_kh, COALESCE(L.var_tel1, '') AS var_tel1,
    COALESCE(L.var_tel2, '') AS var_tel2, COALESCE(L.var_wifi, '') AS var_wifi, COALESCE(L.var_prefix, '') AS var_prefix,
    COALESCE(L.var_card_pre, '') AS var_card_pre, COALESCE(L.var_card_tran_pre, '') AS var_card_tran_pre,
    COALESCE(L.var_addr, '') AS var_addr, COALESCE(L.var_inv_footer, '') AS var_inv_footer,
    COALESCE(L.var_cusid, '') AS var_cusid, COALESCE(U.var_name, '') AS var_cusname,
    COALESCE(L.tin_default, 0) AS tin_default, COALESCE(L.tin_server, 0) AS tin_server, COALESCE(L.var_inv_logo, '') AS var_inv_logo
  FROM ame_mt_loc L
    LEFT JOIN ame_mt_cla C ON C.var_id = L.var_claid
    LEFT JOIN ame_mt_cus U ON U.var_id = L.var_cusid
    LEFT JOIN ame_mt_acc_set S1 ON S1.var_type = 'CASH-RCP' AND S1.var_groupid = L.var_id AND S1.var_subgroupid = 'DEFAULT'
    LEFT JOIN ame_mt_acc A1 ON A1.var_id = S1.var_accid
    LEFT JOIN ame_mt_acc_set S2 ON S2.var_type = 'POS-SVC' AND S2.var_groupid = L.var_id AND S2.var_subgroupid = 'DEFAULT'
    LEFT JOIN ame_mt_acc A2 ON A2.var_id = S2.var_accid
    LEFT JOIN ame_mt_acc_set S3 ON S3.var_type = 'POS-TIPS' AND S3.var_groupid = L.var_id AND S3.var_subgroupid = 'DEFAULT'
    LEFT JOIN ame_mt_acc A3 ON A3.var_id = S3.var_accid
    LEFT JOIN ame_mt_acc_set S4 ON S4.var_type = 'REVENUE' AND S4.var_groupid = L.var_id AND S4.var_subgroupid = 'DEFAULT'
    LEFT JOIN ame_mt_acc A4 ON A4.var_id = S4.var_accid
    LEFT JOIN ame_mt_acc_set S5 ON S5.var_type = 'COGS' AND S5.var_groupid = L.var_id AND S5.var_subgroupid = 'DEFAULT'
    LEFT JOIN ame_mt_acc A5 ON A5.var_id = S5.var_accid
    LEFT JOIN ame_mt_acc_set S6 ON S6.var_type = 'DISC-AR-IN' AND S6.var_groupid = L.var_id AND S6.var_subgroupid = 'DEFAULT'
    LEFT JOIN ame_mt_acc A6 ON A6.var_id = S6.var_accid
  WHERE L.var_id = P1;
END //

-- Table groups whose code or name holds P1 (P2 'TRUE': active only), 20 a page (P3): code, name, sort, remark, inactive.
CREATE PROCEDURE POS_PRO_DIALOG_MT_OTL_GRO(IN P1 VARCHAR(255), IN P2 VARCHAR(10), IN P3 INT)
BEGIN
  DECLARE S INT DEFAULT (GREATEST(P3, 1) - 1) * 20;
  SELECT var_id AS 'Outlet Group Code', var_name AS 'Outlet Group Name', int_sort AS 'Sort Order', var_desc AS 'Remark',
    COALESCE(tin_inactive, 0) AS 'Inactive'
  FROM pos_otl_gro
  WHERE (var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
    AND (P2 <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
  ORDER BY int_sort, var_id LIMIT S, 20;
  SELECT CEIL(COUNT(*) / 20) FROM pos_otl_gro
  WHERE (var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
    AND (P2 <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0);
END //

-- Payment methods as above, with their GL account (ame_mt_acc_set POS-PMT-MET): code, name, currency, account, sort, remark, inactive.
CREATE PROCEDURE POS_PRO_DIALOG_MT_PMT_MET(IN P1 VARCHAR(255), IN P2 VARCHAR(10), IN P3 INT)
BEGIN
  DECLARE S INT DEFAULT (GREATEST(P3, 1) - 1) * 20;
  SELECT T1.var_id AS 'Payment Method Code', T1.var_name AS 'Payment Method Name', T1.var_cur AS 'Currency',
    T2.var_accid AS 'Payment Account ID', T1.int_sort AS 'Sort Order', T1.var_desc AS 'Remark', COALESCE(T1.tin_inactive, 0) AS 'Inactive'
  FROM pos_pay_met T1
    LEFT JOIN ame_mt_acc_set T2 ON T2.var_type = 'POS-PMT-MET' AND T2.var_groupid = T1.var_id AND T2.var_subgroupid = 'DEFAULT'
  WHERE (T1.var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR T1.var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
    AND (P2 <> 'TRUE' OR COALESCE(T1.tin_inactive, 0) = 0)
  ORDER BY T1.int_sort, T1.var_id LIMIT S, 20;
  SELECT CEIL(COUNT(*) / 20) FROM pos_pay_met
  WHERE (var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
    AND (P2 <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0);
END //

-- The approval rules whose name holds P1, 20 a page (P2): id, name, required.
CREATE PROCEDURE POS_PRO_DIALOG_AUT(IN P1 VARCHAR(255), IN P2 INT)
BEGIN
  DECLARE S INT DEFAULT (GREATEST(P2, 1) - 1) * 20;
  SELECT int_id, var_name, COALESCE(tin_req, 0) AS tin_req FROM pos_sys_auth
  WHERE var_name LIKE CONCAT('%', COALESCE(P1, ''), '%') ORDER BY int_id LIMIT S, 20;
  SELECT CEIL(COUNT(*) / 20) FROM pos_sys_auth WHERE var_name LIKE CONCAT('%', COALESCE(P1, ''), '%');
END //
DELIMITER ;
