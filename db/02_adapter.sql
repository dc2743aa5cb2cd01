-- AME_PRO_LOAD_ADAPTER(P1 keyword): one empty result set per table of the keyword, in the caller's table order.
-- The tables are created in the column order the forms add rows by position (01_tables.sql).
DELIMITER //
CREATE PROCEDURE AME_PRO_LOAD_ADAPTER(IN P1 VARCHAR(100))
BEGIN
  DECLARE done INT DEFAULT 0;
  DECLARE t VARCHAR(64);
  DECLARE cur CURSOR FOR
    SELECT T2.var_id FROM information_schema.tables T1 INNER JOIN pos_sys_syn_master_tbl T2
      ON T1.table_name = T2.var_id AND T1.table_schema = DATABASE() ORDER BY T2.int_id;
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET done = 1;
  CASE P1
    WHEN 'AR_IN_POS' THEN
      SELECT * FROM pos_ar_in LIMIT 0;
      SELECT * FROM pos_ar_in_det LIMIT 0;
      SELECT * FROM pos_ar_in_pay_met LIMIT 0;
      SELECT * FROM pos_sys_tem_ar_in LIMIT 0;
      SELECT * FROM pos_ar_in_cur_rate LIMIT 0;
    WHEN 'POS_BILL' THEN
      SELECT * FROM pos_bill LIMIT 0;
      SELECT * FROM pos_bill_det LIMIT 0;
    WHEN 'POS_SHIFT_MT' THEN
      SELECT * FROM pos_shift_mt LIMIT 0;
      SELECT * FROM pos_shift_mt_det1 LIMIT 0;
      SELECT * FROM pos_shift_mt_det2 LIMIT 0;
    WHEN 'POS_SHIFT' THEN
      SELECT * FROM pos_shift LIMIT 0;
      SELECT * FROM pos_shift_in_amt LIMIT 0;
      SELECT * FROM pos_shift_out_amt LIMIT 0;
    WHEN 'POS_CARD_TYPE' THEN
      SELECT * FROM pos_card_type LIMIT 0;
      SELECT * FROM ame_mt_acc_set LIMIT 0;
      SELECT * FROM pos_card_ite_dis LIMIT 0;
      SELECT * FROM pos_card_ite_pmt LIMIT 0;
      SELECT * FROM pos_card_point_conv LIMIT 0;
      SELECT * FROM pos_card_ite_pri_point LIMIT 0;
    WHEN 'POS_LOC_ITE' THEN
      SELECT * FROM pos_loc_ite LIMIT 0;
    WHEN 'POS_PMT_MET' THEN
      SELECT * FROM pos_pay_met LIMIT 0;
      SELECT * FROM ame_mt_acc_set LIMIT 0;
    WHEN 'POS_OTL_GRO' THEN
      SELECT * FROM pos_otl_gro LIMIT 0;
    WHEN 'POS_AUTH' THEN
      SELECT * FROM pos_sys_auth LIMIT 0;
    WHEN 'POS_CUR_SET' THEN
      -- Only these two: the UPDATE has no column filter (POS_CUR_SET.vb:56).
      SELECT var_id, tin_pos FROM ame_mt_cur LIMIT 0;
    WHEN 'POS_CUR_NOTE' THEN
      SELECT * FROM pos_cur_note LIMIT 0;
    WHEN 'POS_SYN_FROM_SERVER' THEN
      OPEN cur;
      l: LOOP
        FETCH cur INTO t;
        IF done THEN LEAVE l; END IF;
        SET @sql = CONCAT('SELECT * FROM `', t, '` LIMIT 0');
        PREPARE s FROM @sql;
        EXECUTE s;
        DEALLOCATE PREPARE s;
      END LOOP;
      CLOSE cur;
    ELSE BEGIN END;
  END CASE;
END //
DELIMITER ;
