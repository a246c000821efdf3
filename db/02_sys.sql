-- System tables of the shared library (rights, audit log, locked periods, system types) and the lookup
-- procedures of DIALOG and SHOW: P1 = text matched in the id or the name, P2 = 'TRUE' lists active rows only.
DROP TABLE IF EXISTS ame_sys_right, ame_sys_log, ame_sys_lock_period, ame_sys_type;
-- A user's rights: var_form '*' = every form, int_right -1 = every right (CustomModule.Permission).
CREATE TABLE ame_sys_right (
  var_uid VARCHAR(50) NOT NULL, var_form VARCHAR(50) NOT NULL, int_right INT NOT NULL,
  PRIMARY KEY (var_uid, var_form, int_right));
INSERT INTO ame_sys_right VALUES ('ADMIN', '*', -1);
CREATE TABLE ame_sys_log (
  int_id INT NOT NULL AUTO_INCREMENT PRIMARY KEY, var_uid VARCHAR(50) NOT NULL, dat_date DATETIME NOT NULL,
  var_module VARCHAR(50) NOT NULL, var_action VARCHAR(50) NOT NULL, var_docid VARCHAR(50) NOT NULL);
-- Dates from dat_from to dat_to (both included) are locked.
CREATE TABLE ame_sys_lock_period (
  int_id INT NOT NULL AUTO_INCREMENT PRIMARY KEY, dat_from DATETIME NOT NULL, dat_to DATETIME NOT NULL);
CREATE TABLE ame_sys_type (
  var_module VARCHAR(50) NOT NULL, var_code VARCHAR(50) NOT NULL, int_order INT NOT NULL, var_name VARCHAR(100) NOT NULL,
  PRIMARY KEY (var_module, var_code, int_order));
INSERT INTO ame_sys_type VALUES ('AR_PY', 'AR_PY_TT', 1, 'Apply to Sale Invoice'), ('AR_PY', 'AR_PY_TT', 2, 'Apply to GL Account'),
  ('AR_PY', 'AR_PY_TT', 3, 'Prepayment');

DROP PROCEDURE IF EXISTS AME_PRO_DIALOG_MT_CUS;
DROP PROCEDURE IF EXISTS AME_PRO_DIALOG_MT_EMP;
DROP PROCEDURE IF EXISTS AME_PRO_DIALOG_MT_PMT_METH;
DROP PROCEDURE IF EXISTS AME_PRO_DIALOG_MT_ACC;
DROP PROCEDURE IF EXISTS AME_PRO_DIALOG_MT_CLA;
DROP PROCEDURE IF EXISTS AME_PRO_DIALOG_MT_ITE;
DROP PROCEDURE IF EXISTS AME_PRO_DIALOG_MT_SHIP_ADDR;
DROP PROCEDURE IF EXISTS AME_PRO_DIALOG_AR_PY;
DROP PROCEDURE IF EXISTS AME_PRO_DIALOG_AR_SM;
DELIMITER $$
CREATE PROCEDURE AME_PRO_DIALOG_MT_CUS(P1 VARCHAR(200), P2 VARCHAR(10))
  SELECT var_id AS `Id`, var_name AS `Name`, var_pmttype AS `Payment Method`, var_cur AS `Currency` FROM ame_mt_cus
  WHERE (var_id LIKE CONCAT('%', IFNULL(P1, ''), '%') OR var_name LIKE CONCAT('%', IFNULL(P1, ''), '%'))
    AND (IFNULL(P2, '') <> 'TRUE' OR tin_inactive = 0) ORDER BY var_id$$
-- P3 is passed by AR_PY only ('FALSE'); it does not narrow the list.
CREATE PROCEDURE AME_PRO_DIALOG_MT_EMP(P1 VARCHAR(200), P2 VARCHAR(10), P3 VARCHAR(10))
  SELECT var_id AS `Id`, var_name AS `Name` FROM ame_mt_emp
  WHERE (var_id LIKE CONCAT('%', IFNULL(P1, ''), '%') OR var_name LIKE CONCAT('%', IFNULL(P1, ''), '%'))
    AND (IFNULL(P2, '') <> 'TRUE' OR tin_inactive = 0) ORDER BY var_id$$
CREATE PROCEDURE AME_PRO_DIALOG_MT_PMT_METH(P1 VARCHAR(200), P2 VARCHAR(10))
  SELECT var_id AS `Id`, var_name AS `Name` FROM ame_mt_pmt_meth
  WHERE (var_id LIKE CONCAT('%', IFNULL(P1, ''), '%') OR var_name LIKE CONCAT('%', IFNULL(P1, ''), '%'))
    AND (IFNULL(P2, '') <> 'TRUE' OR tin_inactive = 0) ORDER BY var_id$$
CREATE PROCEDURE AME_PRO_DIALOG_MT_ACC(P1 VARCHAR(200), P2 VARCHAR(10))
  SELECT var_id AS `Id`, var_name AS `Name`, var_cur AS `Currency` FROM ame_mt_acc
  WHERE (var_id LIKE CONCAT('%', IFNULL(P1, ''), '%') OR var_name LIKE CONCAT('%', IFNULL(P1, ''), '%'))
    AND (IFNULL(P2, '') <> 'TRUE' OR tin_inactive = 0) ORDER BY var_id$$
CREATE PROCEDURE AME_PRO_DIALOG_MT_CLA(P1 VARCHAR(200), P2 VARCHAR(10))
  SELECT var_id AS `Id`, var_name AS `Name` FROM ame_mt_cla
  WHERE (var_id LIKE CONCAT('%', IFNULL(P1, ''), '%') OR var_name LIKE CONCAT('%', IFNULL(P1, ''), '%'))
    AND (IFNULL(P2, '') <> 'TRUE' OR tin_inactive = 0) ORDER BY var_id$$
CREATE PROCEDURE AME_PRO_DIALOG_MT_ITE(P1 VARCHAR(200), P2 VARCHAR(10))
  SELECT var_id AS `Id`, var_name AS `Name` FROM ame_mt_ite
  WHERE (var_id LIKE CONCAT('%', IFNULL(P1, ''), '%') OR var_name LIKE CONCAT('%', IFNULL(P1, ''), '%'))
    AND (IFNULL(P2, '') <> 'TRUE' OR tin_inactive = 0) ORDER BY var_id$$
-- P2 = owner type ('MT-CUS'), P3 = owner id (the customer).
CREATE PROCEDURE AME_PRO_DIALOG_MT_SHIP_ADDR(P1 VARCHAR(200), P2 VARCHAR(20), P3 VARCHAR(50))
  SELECT var_id AS `Id`, var_name AS `Name`, var_addr AS `Address` FROM ame_mt_ship_addr
  WHERE var_type = P2 AND var_num = P3
    AND (var_id LIKE CONCAT('%', IFNULL(P1, ''), '%') OR var_name LIKE CONCAT('%', IFNULL(P1, ''), '%'))
  ORDER BY var_name$$
CREATE PROCEDURE AME_PRO_DIALOG_AR_PY(P1 VARCHAR(200))
  SELECT T1.var_id AS `Id`, T1.dat_date AS `Date`, T1.var_cusid AS `Customer`, T2.var_name AS `Name`,
         T1.var_type AS `Type`, T1.var_status AS `Status`
  FROM ame_ar_py T1 LEFT JOIN ame_mt_cus T2 ON T1.var_cusid = T2.var_id
  WHERE T1.var_id LIKE CONCAT('%', IFNULL(P1, ''), '%') OR T2.var_name LIKE CONCAT('%', IFNULL(P1, ''), '%')
  ORDER BY T1.var_id$$
CREATE PROCEDURE AME_PRO_DIALOG_AR_SM(P1 VARCHAR(200))
  SELECT T1.var_id AS `Id`, T1.dat_date AS `Date`, T1.var_cusid AS `Customer`, T2.var_name AS `Name`,
         T1.var_type AS `Type`, T1.var_status AS `Status`
  FROM ame_ar_sm T1 LEFT JOIN ame_mt_cus T2 ON T1.var_cusid = T2.var_id
  WHERE T1.var_id LIKE CONCAT('%', IFNULL(P1, ''), '%') OR T2.var_name LIKE CONCAT('%', IFNULL(P1, ''), '%')
  ORDER BY T1.var_id$$
DELIMITER ;
