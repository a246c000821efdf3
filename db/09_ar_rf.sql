-- Customer refunds (AR_RF) of a prepayment (ame_ar_py of type Prepayment) and their GL lines (AR_RF_APP), the
-- number prefix of module 'AR-RF', and what the refunds have taken out of a prepayment.
DROP TABLE IF EXISTS ame_ar_rf, ame_ar_rf_app;
-- The header: var_pyid the prepayment refunded; dou_amt the cash paid out of account var_accid, dou_net that cash
-- plus the GL lines (what the refund takes out of the prepayment), in the refund's currency var_cur; dou_rate the
-- multiplier to the home currency, dou_fun* the home amounts; var_status Open/Deleted.
CREATE TABLE ame_ar_rf (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY, dat_date DATETIME NOT NULL,
  var_cusid VARCHAR(50) NOT NULL DEFAULT '', var_cur VARCHAR(10) NOT NULL DEFAULT '', dou_rate DOUBLE NOT NULL DEFAULT 1,
  var_pyid VARCHAR(50) NOT NULL DEFAULT '', var_accid VARCHAR(50) NOT NULL DEFAULT '', var_desc VARCHAR(2000) NOT NULL DEFAULT '',
  dou_amt DOUBLE NOT NULL DEFAULT 0, dou_funamt DOUBLE NOT NULL DEFAULT 0,
  dou_net DOUBLE NOT NULL DEFAULT 0, dou_funnet DOUBLE NOT NULL DEFAULT 0,
  var_status VARCHAR(20) NOT NULL DEFAULT 'Open', var_create VARCHAR(50) NOT NULL DEFAULT '', dat_create DATETIME NULL,
  var_modify VARCHAR(50) NOT NULL DEFAULT '', dat_modify DATETIME NULL, KEY (var_pyid));
-- The GL lines, in the order AR_RF_APP adds them: var_num the prepayment, then account, class, description, amount
-- and its home amount.
CREATE TABLE ame_ar_rf_app (
  var_id VARCHAR(50) NOT NULL, int_line INT NOT NULL, var_num VARCHAR(50) NOT NULL DEFAULT '',
  var_accid VARCHAR(50) NOT NULL DEFAULT '', var_claid VARCHAR(50) NULL DEFAULT '', var_desc VARCHAR(2000) NULL DEFAULT '',
  dou_app DOUBLE NOT NULL DEFAULT 0, dou_funapp DOUBLE NOT NULL DEFAULT 0, PRIMARY KEY (var_id, int_line));

-- Refund numbers: RF000001, ... (AME_FUN_PREFIX('AR-RF', ...), db/06_ar_py.sql).
INSERT IGNORE INTO ame_sys_prefix (var_id, var_module) VALUES ('RF', 'AR-RF');

DROP FUNCTION IF EXISTS AME_FUN_AR_RF_PAID;
DELIMITER $$
-- What the refunds other than P2 (not deleted) have taken out of prepayment P1.
CREATE FUNCTION AME_FUN_AR_RF_PAID(P1 VARCHAR(50), P2 VARCHAR(50)) RETURNS DOUBLE READS SQL DATA
  RETURN (SELECT COALESCE(SUM(dou_net), 0) FROM ame_ar_rf WHERE var_pyid = P1 AND var_id <> P2 AND var_status <> 'Deleted')$$
DELIMITER ;
