-- Receive Payment (AR_PY): the receipt, its lines and applications, number prefixes, default accounts, and the
-- routines AR_PY (and AR_SM for AME_FUN_PREFIX) call.
DROP TABLE IF EXISTS ame_ar_py, ame_ar_py_det, ame_ar_py_app, ame_ar_py_ite, ame_ar_py_ite_app, ame_sys_prefix,
  ame_sys_prefix_user, ame_sys_def_acc;
-- The header: amounts in the receipt's currency var_cur (dou_rate = the multiplier to the home currency, dou_rate1
-- the rate as shown), dou_fun* in the home currency; var_status Open/Posted/Deleted; int_jid the GL journal.
CREATE TABLE ame_ar_py (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_type VARCHAR(50) NOT NULL DEFAULT '',
  var_accid VARCHAR(50) NOT NULL DEFAULT '', var_cusid VARCHAR(50) NOT NULL DEFAULT '',
  var_claid VARCHAR(50) NOT NULL DEFAULT '', var_empid VARCHAR(50) NOT NULL DEFAULT '',
  var_status VARCHAR(20) NOT NULL DEFAULT 'Open', var_pmtstatus VARCHAR(50) NOT NULL DEFAULT '',
  var_prefix VARCHAR(20) NOT NULL DEFAULT '', var_ref VARCHAR(200) NOT NULL DEFAULT '',
  var_desc VARCHAR(2000) NOT NULL DEFAULT '', var_pmttype VARCHAR(50) NOT NULL DEFAULT '',
  var_pmtref VARCHAR(200) NOT NULL DEFAULT '', var_cur VARCHAR(10) NOT NULL DEFAULT '',
  var_create VARCHAR(50) NOT NULL DEFAULT '', var_modify VARCHAR(50) NOT NULL DEFAULT '',
  dat_date DATETIME NOT NULL, dat_create DATETIME NULL, dat_modify DATETIME NULL,
  dou_rate DOUBLE NOT NULL DEFAULT 1, dou_rate1 DOUBLE NOT NULL DEFAULT 1,
  dou_disc DOUBLE NOT NULL DEFAULT 0, dou_app DOUBLE NOT NULL DEFAULT 0, dou_amt DOUBLE NOT NULL DEFAULT 0,
  dou_net DOUBLE NOT NULL DEFAULT 0, dou_fundisc DOUBLE NOT NULL DEFAULT 0, dou_funamt DOUBLE NOT NULL DEFAULT 0,
  dou_funapp DOUBLE NOT NULL DEFAULT 0, dou_funnet DOUBLE NOT NULL DEFAULT 0, dou_funar DOUBLE NOT NULL DEFAULT 0,
  int_jid INT NULL, KEY (var_cusid));
-- Lines (Ds.Tables(0), added by position): var_num = the invoice (or the GL line's account), then discount, cash
-- (dou_amt), applied, and the same three in the home currency.
CREATE TABLE ame_ar_py_det (
  var_id VARCHAR(50) NOT NULL, int_line INT NOT NULL, var_num VARCHAR(50) NOT NULL DEFAULT '',
  var_claid VARCHAR(50) NULL DEFAULT '', var_desc VARCHAR(2000) NULL DEFAULT '',
  dou_disc DOUBLE NOT NULL DEFAULT 0, dou_amt DOUBLE NOT NULL DEFAULT 0, dou_app DOUBLE NOT NULL DEFAULT 0,
  dou_fundisc DOUBLE NOT NULL DEFAULT 0, dou_funamt DOUBLE NOT NULL DEFAULT 0, dou_funapp DOUBLE NOT NULL DEFAULT 0,
  PRIMARY KEY (var_id, int_line), KEY (var_num));
-- Credits and GL accounts applied to an invoice var_num (DT_TEMP; AR_PY_APP numbers lines per invoice).
CREATE TABLE ame_ar_py_app (
  var_id VARCHAR(50) NOT NULL, int_line INT NOT NULL, var_num VARCHAR(50) NOT NULL DEFAULT '',
  var_doctype VARCHAR(50) NOT NULL DEFAULT '', var_docid VARCHAR(50) NOT NULL DEFAULT '',
  var_claid VARCHAR(50) NULL DEFAULT '', var_desc VARCHAR(2000) NULL DEFAULT '',
  dou_app DOUBLE NOT NULL DEFAULT 0, dou_funapp DOUBLE NOT NULL DEFAULT 0, int_status INT NULL DEFAULT 1,
  PRIMARY KEY (var_id, var_num, int_line), KEY (var_docid));
-- Receipt by invoice item (DT_APP_ITE_1); a GL or prepayment receipt keeps its selected item here (line 1).
CREATE TABLE ame_ar_py_ite (
  var_id VARCHAR(50) NOT NULL, int_line INT NOT NULL, var_num VARCHAR(50) NOT NULL DEFAULT '',
  int_poline INT NOT NULL DEFAULT 0, var_itemid VARCHAR(50) NOT NULL DEFAULT '', var_desc VARCHAR(2000) NULL DEFAULT '',
  dou_app DOUBLE NOT NULL DEFAULT 0, dou_disc DOUBLE NOT NULL DEFAULT 0, dou_amt DOUBLE NOT NULL DEFAULT 0,
  int_status INT NULL DEFAULT 1, PRIMARY KEY (var_id, var_num, int_line));
-- Credits and GL accounts applied to an invoice item line (DT_APP_ITE_2).
CREATE TABLE ame_ar_py_ite_app (
  var_id VARCHAR(50) NOT NULL, int_line INT NOT NULL, var_num VARCHAR(50) NOT NULL DEFAULT '',
  int_poline INT NOT NULL DEFAULT 0, var_itemid VARCHAR(50) NOT NULL DEFAULT '',
  var_doctype VARCHAR(50) NOT NULL DEFAULT '', var_docid VARCHAR(50) NOT NULL DEFAULT '',
  var_claid VARCHAR(50) NULL DEFAULT '', var_desc VARCHAR(2000) NULL DEFAULT '',
  dou_app DOUBLE NOT NULL DEFAULT 0, dou_funapp DOUBLE NOT NULL DEFAULT 0, int_status INT NULL DEFAULT 1,
  PRIMARY KEY (var_id, var_num, int_poline, int_line));

-- Number prefixes: a document number is var_id followed by the counter int_next, zero-filled to int_digits.
CREATE TABLE ame_sys_prefix (
  var_id VARCHAR(20) NOT NULL PRIMARY KEY, var_module VARCHAR(20) NOT NULL, var_status VARCHAR(10) NOT NULL DEFAULT 'OPEN',
  int_next INT NOT NULL DEFAULT 1, int_digits INT NOT NULL DEFAULT 6);
INSERT INTO ame_sys_prefix (var_id, var_module) VALUES ('PY', 'AR-PY'), ('SM', 'AR-SM');
-- A user's default prefix per module.
CREATE TABLE ame_sys_prefix_user (
  var_uid VARCHAR(50) NOT NULL, var_module VARCHAR(20) NOT NULL, var_prefix VARCHAR(20) NOT NULL,
  PRIMARY KEY (var_uid, var_module));
INSERT INTO ame_sys_prefix_user VALUES ('ADMIN', 'AR-PY', 'PY');
-- Default accounts by use: the account (master data, ame_mt_acc) a new receipt starts with.
CREATE TABLE ame_sys_def_acc (var_id VARCHAR(20) NOT NULL PRIMARY KEY, var_accid VARCHAR(50) NOT NULL);
INSERT INTO ame_sys_def_acc VALUES ('CASH-RCP', 'CASH'), ('CASH-RCP-PRE', 'PREPAY');
-- The accounts the defaults name.
INSERT IGNORE INTO ame_mt_acc (var_id, var_name) VALUES ('CASH', 'Cash'), ('PREPAY', 'Customer Prepayments');

DROP PROCEDURE IF EXISTS AME_PRO_SYS_PREFIX_CUSTOM;
DROP PROCEDURE IF EXISTS AME_LOAD_DEF_ACC;
DROP PROCEDURE IF EXISTS AME_PRO_LOAD_PY_PRESS;
DROP PROCEDURE IF EXISTS AME_PRO_LOAD_PY;
DROP FUNCTION IF EXISTS AME_FUN_PREFIX_CUSTOM;
DROP FUNCTION IF EXISTS AME_FUN_PREFIX;
DROP FUNCTION IF EXISTS AME_FUN_PREFIX_CUSTOM_DEF;
DROP FUNCTION IF EXISTS AME_FUN_AR_PY_OTHERS;
DROP FUNCTION IF EXISTS AME_FUN_AP_PY_PAID;
DROP FUNCTION IF EXISTS AME_FUN_EDIT_VEN_CUS;
DELIMITER $$
-- The receipt's prefixes (AR_PY's C_PREFIX).
CREATE PROCEDURE AME_PRO_SYS_PREFIX_CUSTOM()
  SELECT var_status AS `Sta`, var_id AS `Format`, var_id AS `Module Id` FROM ame_sys_prefix
  WHERE var_module = 'AR-PY' ORDER BY var_id$$
-- The next number of prefix P1 of module P2: P3 = 0 shows it, 1 takes it.
CREATE FUNCTION AME_FUN_PREFIX_CUSTOM(P1 VARCHAR(20), P2 VARCHAR(20), P3 INT) RETURNS VARCHAR(50) MODIFIES SQL DATA
BEGIN
  DECLARE v VARCHAR(50);
  SELECT CONCAT(var_id, LPAD(int_next, int_digits, '0')) INTO v FROM ame_sys_prefix WHERE var_id = P1 AND var_module = P2;
  IF P3 = 1 THEN UPDATE ame_sys_prefix SET int_next = int_next + 1 WHERE var_id = P1 AND var_module = P2; END IF;
  RETURN v;
END$$
-- The same for module P1 (e.g. 'AR-SM') by its first open prefix: P2 = 0 shows, 1 takes.
CREATE FUNCTION AME_FUN_PREFIX(P1 VARCHAR(20), P2 INT) RETURNS VARCHAR(50) MODIFIES SQL DATA
BEGIN
  DECLARE v VARCHAR(20) DEFAULT (SELECT MIN(var_id) FROM ame_sys_prefix WHERE var_module = P1 AND var_status = 'OPEN');
  RETURN AME_FUN_PREFIX_CUSTOM(v, P1, P2);
END$$
-- User P1's default prefix of module P2, else the module's first open prefix.
CREATE FUNCTION AME_FUN_PREFIX_CUSTOM_DEF(P1 VARCHAR(50), P2 VARCHAR(20)) RETURNS VARCHAR(20) READS SQL DATA
  RETURN COALESCE((SELECT var_prefix FROM ame_sys_prefix_user WHERE var_uid = P1 AND var_module = P2),
                  (SELECT MIN(var_id) FROM ame_sys_prefix WHERE var_module = P2 AND var_status = 'OPEN'))$$
-- The default account P1 ('CASH-RCP', 'CASH-RCP-PRE'): id and name; no row when it is not an active account.
CREATE PROCEDURE AME_LOAD_DEF_ACC(P1 VARCHAR(20))
  SELECT T2.var_id, T2.var_name FROM ame_sys_def_acc T1 JOIN ame_mt_acc T2 ON T2.var_id = T1.var_accid
  WHERE T1.var_id = P1 AND T2.tin_inactive = 0$$
-- What receipts other than P2 (not deleted) have settled of invoice P1: discount + cash + applied.
CREATE FUNCTION AME_FUN_AR_PY_OTHERS(P1 VARCHAR(50), P2 VARCHAR(50)) RETURNS DOUBLE READS SQL DATA
  RETURN (SELECT COALESCE(SUM(T1.dou_disc + T1.dou_amt + T1.dou_app), 0) FROM ame_ar_py_det T1
          JOIN ame_ar_py T2 ON T2.var_id = T1.var_id
          WHERE T1.var_num = P1 AND T1.var_id <> P2 AND T2.var_type = 'Apply to Sale Invoice' AND T2.var_status <> 'Deleted')$$
-- Customer P1's invoices still open for receipt P2 ('***NEW***' for a new one), amounts rounded to P4 decimals.
-- Table 0 comes in the grid's order (Load_Press adds it by position, under the names it reads): 0 invoice, 1 its
-- rate, 2 date, 3 original amount, 4 what the row settles, 5 amount due (open before this receipt), 6 balance,
-- 7 description, 8 discount, 9 cash, 10 tick, 11 applied; then var_id and Balance for Permission_Save. Tables 1-3 (credit notes,
-- prepayments, other documents) are not offered here: credits are applied through AR_PY_APP.
CREATE PROCEDURE AME_PRO_LOAD_PY_PRESS(P1 VARCHAR(50), P2 VARCHAR(50), P3 VARCHAR(20), P4 INT)
BEGIN
  DECLARE v_tick BOOLEAN DEFAULT FALSE;
  SELECT var_id AS var_gid_sal, dou_rate AS ame_doc, dat_date AS ame_ite_dat, ROUND(dou_net, P4) AS ame_due_dat,
         0e0 AS ame_amo, due AS ame_pmt_amo, due AS ame_dis_amo, var_desc AS ame_pay, 0e0 AS ame_bal,
         0e0 AS ame_gid_sal, v_tick AS ame_gid_sal1, 0e0 AS ame_gid_sal2, var_id, due AS `Balance`
  FROM (SELECT T1.*, ROUND(T1.dou_net - AME_FUN_AR_PY_OTHERS(T1.var_id, P2), P4) AS due FROM ame_ar_in T1
        WHERE T1.var_cusid = P1 AND T1.var_status <> 'Deleted') T
  WHERE due > 0 ORDER BY dat_date, var_id;
  SELECT '' AS var_id_cre_not, '' AS Cre_num, NULL AS Cre_dat, NULL AS Cre_due_dat, 0e0 AS Cre_amo, 0e0 AS Cre_bal LIMIT 0;
  SELECT '' AS var_id_pre, '' AS Pre_num, NULL AS Pre_dat, NULL AS Pre_due_dat, 0e0 AS Pre_amo, 0e0 AS Pre_bal LIMIT 0;
  SELECT '' AS var_id_pmt, '' AS Num, NULL AS `Date`, NULL AS Due, 0e0 AS Amnt, 0e0 AS PayAmnt, 0e0 AS Disc, 0e0 AS Cash,
         0e0 AS Bal, '' AS var_gid, '' AS var_gid1, '' AS var_gid2 LIMIT 0;
END$$
-- Receipt P1 of type P2 as Pagination reads it: table 0 the header; for "Apply to Sale Invoice" table 1 its invoice
-- lines (the columns of AME_PRO_LOAD_PY_PRESS's table 0, as saved, unticked), table 2 the flag of a receipt made at a sale,
-- return, credit note or prepayment (1-4, no row otherwise), tables 3-4 credit notes and prepayments (none); for the
-- other types table 1 its lines: account, account name, class, amount, description.
CREATE PROCEDURE AME_PRO_LOAD_PY(P1 VARCHAR(50), P2 VARCHAR(50), P3 VARCHAR(20))
BEGIN
  DECLARE v_tick BOOLEAN DEFAULT FALSE;
  SELECT T1.var_status AS ame_sta, T1.var_id, T1.dat_date AS ame_dat, T1.var_type AS ame_typ, T1.var_prefix AS var_pre,
         T1.dou_amt AS ame_cas_amo, T1.var_cusid AS var_id_buy, COALESCE(T2.var_name, '') AS ame_cus, T1.var_desc AS ame_not,
         T1.var_pmtstatus AS ame_pmt, T1.var_accid AS var_id_acc, COALESCE(T3.var_name, '') AS var_gle,
         T1.dou_disc AS ame_dis_amo, T1.dou_app AS ame_app_amo, T1.dou_net AS ame_pmt_amt,
         AME_FUN_AP_PY_PAID(P3, T1.var_id, 9) AS ame_pay, T1.dou_net - AME_FUN_AP_PY_PAID(P3, T1.var_id, 9) AS ame_bal
  FROM ame_ar_py T1 LEFT JOIN ame_mt_cus T2 ON T2.var_id = T1.var_cusid LEFT JOIN ame_mt_acc T3 ON T3.var_id = T1.var_accid
  WHERE T1.var_id = P1;
  IF P2 = 'Apply to Sale Invoice' THEN
    SELECT var_num AS var_gid_sal, dou_rate AS ame_doc, dat_date AS ame_ite_dat, dou_net AS ame_due_dat, dou_disc + dou_amt + dou_app AS ame_amo,
           due AS ame_pmt_amo, due - dou_disc - dou_amt - dou_app AS ame_dis_amo, var_desc AS ame_pay, dou_disc AS ame_bal,
           dou_amt AS ame_gid_sal, v_tick AS ame_gid_sal1, dou_app AS ame_gid_sal2
    FROM (SELECT T1.*, T2.dou_rate, T2.dat_date, T2.dou_net, T2.dou_net - AME_FUN_AR_PY_OTHERS(T1.var_num, P1) AS due
          FROM ame_ar_py_det T1 JOIN ame_ar_in T2 ON T2.var_id = T1.var_num WHERE T1.var_id = P1) T ORDER BY int_line;
    SELECT FIELD(var_pmtstatus, 'Paid at Sales', 'Applied at Return', 'Applied at Credit Note', 'Applied at Prepayment')
      AS int_flag FROM ame_ar_py WHERE var_id = P1 HAVING int_flag > 0;
    SELECT '' AS var_id_cre_not, '' AS Cre_num, NULL AS Cre_dat, NULL AS Cre_due_dat, 0e0 AS Cre_amo, 0e0 AS Cre_bal LIMIT 0;
    SELECT '' AS var_id_pre, '' AS Pre_num, NULL AS Pre_dat, NULL AS Pre_due_dat, 0e0 AS Pre_amo, 0e0 AS Pre_bal LIMIT 0;
  ELSE
    SELECT T1.var_num AS var_id_gle, COALESCE(T2.var_name, '') AS var_num, T1.var_claid AS ame_num, T1.dou_amt AS ame_cas_amo,
           T1.var_desc, '' AS ame_gid, '' AS ame_gid1, '' AS ame_gid2
    FROM ame_ar_py_det T1 LEFT JOIN ame_mt_acc T2 ON T2.var_id = T1.var_num WHERE T1.var_id = P1 ORDER BY T1.int_line;
  END IF;
END$$
-- What has been applied out of prepayment P2 by receipts (not deleted), itself included, and refunded, rounded to P3 decimals.
CREATE FUNCTION AME_FUN_AP_PY_PAID(P1 VARCHAR(20), P2 VARCHAR(50), P3 INT) RETURNS DOUBLE READS SQL DATA
  RETURN ROUND(AME_FUN_AR_PY_APP_USED('Prepayment', P2, ''), P3)$$
-- The receipts (one a line) that apply prepayment P2: always for an unpost (P4 = 1), and for a save (P4 = 0) only when
-- the customer P3 differs from the one saved; '' when none.
CREATE FUNCTION AME_FUN_EDIT_VEN_CUS(P1 VARCHAR(20), P2 VARCHAR(50), P3 VARCHAR(50), P4 INT) RETURNS VARCHAR(4000) READS SQL DATA
  RETURN COALESCE((SELECT GROUP_CONCAT(DISTINCT T1.var_id ORDER BY T1.var_id SEPARATOR '\n') FROM ame_ar_py_app T1
                   JOIN ame_ar_py T2 ON T2.var_id = T1.var_id
                   WHERE T1.var_doctype = 'Prepayment' AND T1.var_docid = P2 AND T1.var_id <> P2 AND T2.var_status <> 'Deleted'
                     AND (P4 = 1 OR EXISTS (SELECT 1 FROM ame_ar_py WHERE var_id = P2 AND var_cusid <> P3))), '')$$
DELIMITER ;
