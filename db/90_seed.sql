-- Rows a fresh install needs: the till's location, its currency and the config keys the code only UPDATEs.
INSERT INTO ame_mt_cur (var_id, var_name, var_symbol, tin_pos, tin_inactive) VALUES ('USD', 'US Dollar', '$', 1, 0);
INSERT INTO ame_sys_decimal (var_id, int_qty, int_price, int_amt, int_per, int_rate) VALUES ('USD', 2, 2, 2, 2, 2);
INSERT INTO ame_mt_loc (var_id, var_name, var_cusid, tin_default, tin_server, tin_inactive) VALUES ('MAIN', 'Main', 'C00001', 1, 0, 0);
INSERT INTO ame_sys_config (var_id, var_name) VALUES
  ('POS_GRID_WIDTH', '820'), ('POS_DELIVERY', 'FALSE'), ('DELIVERY_API', ''), ('POS_SPL_ITE', 'FALSE'),
  ('POS_GRID_COL_VAR_TYPE', 'TRUE'), ('POS_GRID_COL_PRICE_CODE', 'TRUE'), ('POS_GRID_COL_OTLNAME_FROM', 'TRUE'),
  ('POS_GRID_COL_DESC', 'TRUE'), ('POS_LED_PORT', ''), ('POS_ADD_ON', 'FALSE'), ('POS_ADD_ON_COL', '4'),
  ('POS_INV_PRINTER', ''), ('POS_DRAWER', '27,112,0,25,250'), ('POS_BILL_PRINTER', ''), ('POS_PRINT_OPT', 'Preview'),
  ('POS_PRINT_COUNT', '1'), ('POS_ITE_GRO', '5'), ('POS_ITE_COL', '5'), ('POS_ITE_ROW', '5'), ('POS_OTL_GRO', '5'),
  ('POS_OTL_COL', '5'), ('POS_OTL_ROW', '5'), ('POS_TAKE_AWAY_COL', '4'), ('POS_TAKE_AWAY_ROW', '4'), ('IMG_PATH', '');
