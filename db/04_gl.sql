-- General ledger journal, currencies and exchange rates, and the document finder of the shipment (SYS_GEN).
DROP TABLE IF EXISTS ame_gl_je, ame_gl_je_det, ame_mt_cur, ame_mt_exc_rat, ame_sys_dec;
-- A journal: int_jid its number, var_src the source module ('AR-PY', ...) and var_docid its document.
CREATE TABLE ame_gl_je (
  int_jid INT NOT NULL AUTO_INCREMENT PRIMARY KEY, dat_date DATETIME NOT NULL,
  var_src VARCHAR(20) NOT NULL DEFAULT '', var_docid VARCHAR(50) NOT NULL DEFAULT '',
  var_desc VARCHAR(2000) NOT NULL DEFAULT '', var_status VARCHAR(20) NOT NULL DEFAULT 'Posted',
  var_create VARCHAR(50) NOT NULL DEFAULT '', dat_create DATETIME NULL, KEY (var_src, var_docid));
-- Its lines: debit or credit of an account, in the home currency.
CREATE TABLE ame_gl_je_det (
  int_jid INT NOT NULL, int_line INT NOT NULL, var_accid VARCHAR(50) NOT NULL DEFAULT '',
  var_claid VARCHAR(50) NOT NULL DEFAULT '', var_desc VARCHAR(2000) NOT NULL DEFAULT '',
  dou_debit DOUBLE NOT NULL DEFAULT 0, dou_credit DOUBLE NOT NULL DEFAULT 0, PRIMARY KEY (int_jid, int_line));
-- Currencies: amount and rate decimals; tin_home marks the home currency (TINYINT(1): read as a Boolean).
CREATE TABLE ame_mt_cur (
  var_id VARCHAR(10) NOT NULL PRIMARY KEY, var_name VARCHAR(200) NOT NULL DEFAULT '',
  int_decamt INT NOT NULL DEFAULT 2, int_decrate INT NOT NULL DEFAULT 6, tin_home TINYINT(1) NOT NULL DEFAULT 0);
INSERT INTO ame_mt_cur VALUES ('USD', 'US Dollar', 2, 6, 1);
-- Exchange rates per currency, module ('GL', 'AP', 'AR') and date: 1 var_cur = dou_rate home currency.
CREATE TABLE ame_mt_exc_rat (
  var_cur VARCHAR(10) NOT NULL, var_module VARCHAR(10) NOT NULL, dat_date DATETIME NOT NULL,
  dou_rate DOUBLE NOT NULL, PRIMARY KEY (var_cur, var_module, dat_date));
-- Quantity decimals.
CREATE TABLE ame_sys_dec (int_qty INT NOT NULL);
INSERT INTO ame_sys_dec VALUES (2);

DROP PROCEDURE IF EXISTS AME_PRO_LOAD_CUR_RATE_DEC_NEW;
DROP PROCEDURE IF EXISTS AME_PRO_LOAD_CUR_RATE_DEC;
DROP PROCEDURE IF EXISTS AME_PRO_SYS_GEN;
DELIMITER $$
-- Currency P1 (blank: the home currency) for module P2 on date P3: its decimals and its latest rate on or before
-- P3 (1 for the home currency, 0 when none is entered); C_DEF marks the home currency.
CREATE PROCEDURE AME_PRO_LOAD_CUR_RATE_DEC_NEW(P1 VARCHAR(10), P2 VARCHAR(10), P3 VARCHAR(10))
  SELECT C_DEC_AMT, C_CUR, C_RATE, C_RATE AS C_VALUE, C_DEC_RATE, 'Foreign To Home' AS C_TYPE, C_DEF
  FROM (SELECT C.int_decamt AS C_DEC_AMT, C.var_id AS C_CUR, C.int_decrate AS C_DEC_RATE, C.tin_home AS C_DEF,
               IF(C.tin_home, 1, COALESCE((SELECT R.dou_rate FROM ame_mt_exc_rat R WHERE R.var_cur = C.var_id
                 AND R.var_module = P2 AND R.dat_date <= P3 ORDER BY R.dat_date DESC LIMIT 1), 0)) AS C_RATE
        FROM ame_mt_cur C WHERE IF(COALESCE(P1, '') = '', C.tin_home = 1, C.var_id = P1)) T$$
-- P1 'DEC_FUN': table 0 the quantity decimals (int_qty), table 1 the home currency (var_id).
CREATE PROCEDURE AME_PRO_LOAD_CUR_RATE_DEC(P1 VARCHAR(20), P2 VARCHAR(20))
BEGIN
  SELECT int_qty FROM ame_sys_dec;
  SELECT var_id FROM ame_mt_cur WHERE tin_home = 1;
END$$
-- The finder of AR_SM: customer P2's documents of kind P1 (AR-SM-IN/-RET/-CN) with a line still to ship, and the
-- documents P3 (comma-separated) already on the shipment.
CREATE PROCEDURE AME_PRO_SYS_GEN(P1 VARCHAR(20), P2 VARCHAR(50), P3 TEXT)
  SELECT H.var_id AS `Num`, H.dat_date AS `Date`, H.var_ref AS `Reference`, H.var_desc AS `Description`
  FROM (SELECT 'AR-IN' AS var_type, var_id, var_cusid, var_status, dat_date, var_ref, var_desc FROM ame_ar_in
        UNION ALL SELECT 'AR-RET', var_id, var_cusid, var_status, dat_date, var_ref, var_desc FROM ame_ar_ret
        UNION ALL SELECT 'AR-CN', var_id, var_cusid, var_status, dat_date, var_ref, var_desc FROM ame_ar_cn) H
  WHERE H.var_type = REPLACE(P1, 'SM-', '') AND H.var_cusid = P2 AND H.var_status <> 'Deleted'
    AND (FIND_IN_SET(H.var_id, P3) > 0 OR EXISTS (
      SELECT 1 FROM ame_v_ar_sm_doc D WHERE D.var_type = H.var_type AND D.var_id = H.var_id
        AND D.dou_qty + D.dou_foc > (SELECT COALESCE(SUM(S.dou_qty + S.dou_foc), 0) FROM ame_v_ar_sm_ship S
                                     WHERE S.var_type = D.var_type AND S.var_poid = D.var_id AND S.int_poline = D.int_poline)))
  ORDER BY H.dat_date, H.var_id$$
DELIMITER ;
