-- Document numbering. ame_sys_prefix: the prefixes a user picks per module (AR-POS invoices, POS-CARD cards,
-- POS-CARD-TRAN card transactions, MT-CUS customers) with their counters; ame_sys_prefix_loop: the running
-- counters of AME_FUN_PREFIX_LOOP per module and prefix (shifts, take-away queue numbers, card transactions).
CREATE TABLE ame_sys_prefix (
  var_id VARCHAR(50) NOT NULL, var_module VARCHAR(50), var_format VARCHAR(50), int_next INT DEFAULT 1, tin_default TINYINT(1),
  PRIMARY KEY (var_id));
CREATE TABLE ame_sys_prefix_loop (var_module VARCHAR(50) NOT NULL, var_prefix VARCHAR(50) NOT NULL, int_next INT, PRIMARY KEY (var_module, var_prefix));
-- CUS starts at 3: 50_sale.sql seeds the customers C00001 and C00002.
INSERT INTO ame_sys_prefix (var_id, var_module, var_format, int_next, tin_default) VALUES
  ('INV', 'AR-POS', 'INV-', 1, 1), ('CARD', 'POS-CARD', 'CARD-', 1, 1), ('CTR', 'POS-CARD-TRAN', 'CTR-', 1, 1),
  ('CUS', 'MT-CUS', 'C', 3, 1);

DELIMITER //
-- T0: "Module Id" (the prefix id), "Format" (shown), "Type" (the module).
CREATE PROCEDURE AME_PRO_SYS_PREFIX_CUSTOM()
BEGIN
  SELECT var_id AS 'Module Id', CONCAT(var_format, '#####') AS 'Format', var_module AS 'Type' FROM ame_sys_prefix ORDER BY var_id;
END //
-- The next id of prefix P1 in module P2; P3 = 1 takes it, 0 only peeks.
CREATE FUNCTION AME_FUN_PREFIX_CUSTOM(P1 VARCHAR(50), P2 VARCHAR(50), P3 INT) RETURNS VARCHAR(100)
BEGIN
  DECLARE R VARCHAR(100);
  SELECT CONCAT(var_format, LPAD(int_next, 5, '0')) INTO R FROM ame_sys_prefix WHERE var_id = P1 AND var_module = P2;
  IF P3 = 1 THEN UPDATE ame_sys_prefix SET int_next = int_next + 1 WHERE var_id = P1 AND var_module = P2; END IF;
  RETURN R;
END //
-- The default prefix of module P2 (for user P1).
CREATE FUNCTION AME_FUN_PREFIX_CUSTOM_DEF(P1 VARCHAR(50), P2 VARCHAR(50)) RETURNS VARCHAR(50)
BEGIN
  RETURN (SELECT var_id FROM ame_sys_prefix WHERE var_module = P2 ORDER BY tin_default DESC, var_id LIMIT 1);
END //
-- The next id of module P1 from its default prefix; P2 = 1 takes it, 0 only peeks.
CREATE FUNCTION AME_FUN_PREFIX(P1 VARCHAR(50), P2 INT) RETURNS VARCHAR(100)
BEGIN
  RETURN AME_FUN_PREFIX_CUSTOM(AME_FUN_PREFIX_CUSTOM_DEF('', P1), P1, P2);
END //
-- Takes the next number of module P2 under prefix P1 (a prefix id, or ''): the prefix's format, or P1, and the number.
CREATE FUNCTION AME_FUN_PREFIX_LOOP(P1 VARCHAR(50), P2 VARCHAR(50)) RETURNS VARCHAR(100)
BEGIN
  DECLARE N INT;
  INSERT INTO ame_sys_prefix_loop (var_module, var_prefix, int_next) VALUES (P2, COALESCE(P1, ''), 1)
    ON DUPLICATE KEY UPDATE int_next = int_next + 1;
  SELECT int_next INTO N FROM ame_sys_prefix_loop WHERE var_module = P2 AND var_prefix = COALESCE(P1, '');
  RETURN CONCAT(COALESCE((SELECT var_format FROM ame_sys_prefix WHERE var_id = P1), P1, ''), LPAD(N, 5, '0'));
END //
DELIMITER ;
