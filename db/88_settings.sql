-- Settings screens and master-data sync: POS_LAYOUT_SET / POS_PRINTER_SET read the settings through
-- AME_PRO_LOAD_MT_GEN_SET; POS_GET_MASTER copies the tables of pos_sys_syn_master_tbl from the sync server.
INSERT INTO pos_sys_syn_master_tbl (var_id, var_con, int_id) VALUES
  ('ame_mt_cur', 'var_id = @var_id', 1), ('ame_mt_pri_cod', 'var_id = @var_id', 2), ('ame_mt_cus', 'var_id = @var_id', 3),
  ('ame_mt_emp', 'var_id = @var_id', 4), ('ame_mt_ite', 'var_id = @var_id', 5),
  ('ame_mt_ite_uom', 'var_id = @var_id AND var_uomid = @var_uomid', 6),
  ('ame_mt_ite_pri', 'var_id = @var_id AND var_uomid = @var_uomid AND var_pricecode = @var_pricecode AND var_cur = @var_cur', 7),
  ('pos_otl_gro', 'var_id = @var_id', 8), ('pos_pay_met', 'var_id = @var_id', 9),
  ('pos_cur_note', 'var_cur = @var_cur AND int_id = @int_id', 10);

DELIMITER //
-- T0 currencies and T1 decimal places (the maker's general settings); T2 the settings rows, which POS reads.
CREATE PROCEDURE AME_PRO_LOAD_MT_GEN_SET()
BEGIN
  SELECT var_id, var_name FROM ame_mt_cur ORDER BY var_id;
  SELECT var_id, int_qty, int_price, int_amt, int_per, int_rate FROM ame_sys_decimal ORDER BY var_id;
  SELECT var_id, var_name FROM ame_sys_config ORDER BY var_id;
END //

DELIMITER ;
