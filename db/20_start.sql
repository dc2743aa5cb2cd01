-- The start: sign-in users, the interface languages and the translation procedure that Load_Language calls.
-- Passwords are AMESecurity.MyEnc("[USER]" & password): ADMIN / admin (POS ADMIN), CASHIER / 1234 (plain user).
INSERT INTO ame_user (var_id, var_name, var_pwd) VALUES
  ('ADMIN', 'Administrator', 'P5GrYgBWkCImEO+hCuyTMg=='), ('CASHIER', 'Cashier', 'OTePVknNgo5te+4/8uf8Fw==');
INSERT INTO ame_user_app (var_id, var_appid) VALUES ('ADMIN', 'POS ADMIN');
INSERT INTO pos_sys_lang (LangID, LangName, FontName, FontSize, tin_default, IsFormLang) VALUES
  ('ENG', 'English', 'Microsoft Sans Serif', 10, 1, 1), ('KH', 'Khmer', 'Khmer OS', 10, 0, 1), ('CHI', 'Chinese', 'SimSun', 10, 0, 1);

DELIMITER //
-- T0: the default language's font. T1: the form's captions (pos_sys_form_lang), var_id in the default language.
CREATE PROCEDURE POS_PRO_SYS_LOAD_LANG_NEW(IN P1 VARCHAR(100))
BEGIN
  DECLARE L VARCHAR(10);
  SELECT LangID INTO L FROM pos_sys_lang WHERE tin_default = 1 LIMIT 1;
  SELECT FontName, FontSize FROM pos_sys_lang WHERE tin_default = 1 LIMIT 1;
  SELECT keyword AS Keyword, var_item, var_eng, var_kh, var_chi,
    COALESCE(CASE L WHEN 'KH' THEN var_kh WHEN 'CHI' THEN var_chi ELSE var_eng END, '') AS var_id
  FROM pos_sys_form_lang WHERE formname = P1;
END //
DELIMITER ;
