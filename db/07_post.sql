-- Posting a receipt (AR_PY): its GL journal (ame_gl_je, ame_gl_je_det, db/04_gl.sql) in the home currency, and the
-- payment status of the invoices it pays.
-- The default accounts (ame_sys_def_acc, db/06_ar_py.sql) the journal takes: 'AR' the customers' receivable,
-- 'DISC-RCP' the discount allowed on invoices.
INSERT IGNORE INTO ame_sys_def_acc VALUES ('AR', 'AR'), ('DISC-RCP', 'DISC');
INSERT IGNORE INTO ame_mt_acc (var_id, var_name) VALUES ('AR', 'Accounts Receivable'), ('DISC', 'Discount Allowed');

DROP PROCEDURE IF EXISTS AME_PRO_AR_PY_JE;
DROP PROCEDURE IF EXISTS AME_PRO_POST_AR_PY_1;
DROP PROCEDURE IF EXISTS AME_PRO_POST_AR_PY_2;
DROP PROCEDURE IF EXISTS AME_PRO_UPDATE_PMT_STATUS_PY;
DELIMITER $$
-- Writes (or rewrites, under the same int_jid) the journal of receipt P1 by user P2, from its saved header, lines and
-- applications, and stores its id in ame_ar_py.int_jid. Amounts are the dou_fun* columns, rounded to the home
-- currency's decimals; debits come first, and the last account named below takes the balance:
--   Apply to Sale Invoice: debit the cash/bank account (var_accid) with the cash, the 'DISC-RCP' account with the
--     discount, and each application (ame_ar_py_app, ame_ar_py_ite_app) - a GL account its account, a prepayment
--     that receipt's account, a credit note or sale return the receivable; credit the receivable 'AR'.
--   Apply to GL Account: credit each line's account (ame_ar_py_det.var_num); debit the cash/bank account.
--   Prepayment: debit each line's account, credit the GL accounts it is applied to; credit the prepayment account.
CREATE PROCEDURE AME_PRO_AR_PY_JE(P1 VARCHAR(50), P2 VARCHAR(50))
BEGIN
  DECLARE v_type VARCHAR(50);
  DECLARE v_jid INT;
  DECLARE v_dec INT;
  DECLARE v_sum DOUBLE;
  DECLARE v_ar VARCHAR(50) DEFAULT (SELECT var_accid FROM ame_sys_def_acc WHERE var_id = 'AR');
  SELECT T.var_type, J.int_jid INTO v_type, v_jid FROM ame_ar_py T LEFT JOIN ame_gl_je J ON J.int_jid = T.int_jid
  WHERE T.var_id = P1;
  SELECT COALESCE(MAX(int_decamt), 2) INTO v_dec FROM ame_mt_cur WHERE tin_home = 1;
  DROP TEMPORARY TABLE IF EXISTS tmp_ar_py_je;
  CREATE TEMPORARY TABLE tmp_ar_py_je (int_seq INT AUTO_INCREMENT PRIMARY KEY, var_accid VARCHAR(50), var_claid VARCHAR(50),
    var_desc VARCHAR(2000), dou_amt DOUBLE);
  INSERT INTO tmp_ar_py_je (var_accid, var_claid, var_desc, dou_amt)
    SELECT var_accid, var_claid, var_desc, dou_funamt FROM ame_ar_py WHERE var_id = P1 AND v_type = 'Apply to Sale Invoice'
    UNION ALL SELECT (SELECT var_accid FROM ame_sys_def_acc WHERE var_id = 'DISC-RCP'), var_claid, var_desc, dou_fundisc
    FROM ame_ar_py WHERE var_id = P1 AND v_type = 'Apply to Sale Invoice'
    UNION ALL SELECT var_num, var_claid, var_desc, IF(v_type = 'Prepayment', 1, -1) * dou_funamt FROM ame_ar_py_det
    WHERE var_id = P1 AND v_type <> 'Apply to Sale Invoice'
    UNION ALL SELECT CASE A.var_doctype WHEN 'Apply to GL Account' THEN A.var_docid
                       WHEN 'Prepayment' THEN (SELECT var_accid FROM ame_ar_py WHERE var_id = A.var_docid) ELSE v_ar END,
           A.var_claid, A.var_desc, IF(v_type = 'Prepayment', -1, 1) * A.dou_funapp
    FROM (SELECT var_doctype, var_docid, var_claid, var_desc, dou_funapp FROM ame_ar_py_app WHERE var_id = P1
          UNION ALL SELECT var_doctype, var_docid, var_claid, var_desc, dou_funapp FROM ame_ar_py_ite_app WHERE var_id = P1) A;
  SELECT COALESCE(SUM(ROUND(dou_amt, v_dec)), 0) INTO v_sum FROM tmp_ar_py_je;
  INSERT INTO tmp_ar_py_je (var_accid, var_claid, var_desc, dou_amt)
    SELECT IF(v_type = 'Apply to Sale Invoice', v_ar, var_accid), var_claid, var_desc, -v_sum FROM ame_ar_py WHERE var_id = P1;
  IF v_jid IS NULL THEN
    INSERT INTO ame_gl_je (dat_date, var_src, var_docid, var_desc, var_create, dat_create)
      SELECT dat_date, 'AR-PY', var_id, var_desc, P2, NOW() FROM ame_ar_py WHERE var_id = P1;
    SET v_jid = LAST_INSERT_ID();
  ELSE
    UPDATE ame_gl_je J JOIN ame_ar_py T ON T.var_id = P1 SET J.dat_date = T.dat_date, J.var_desc = T.var_desc
    WHERE J.int_jid = v_jid;
    DELETE FROM ame_gl_je_det WHERE int_jid = v_jid;
  END IF;
  INSERT INTO ame_gl_je_det (int_jid, int_line, var_accid, var_claid, var_desc, dou_debit, dou_credit)
    SELECT v_jid, ROW_NUMBER() OVER (ORDER BY dou_amt < 0, int_seq), COALESCE(var_accid, ''), COALESCE(var_claid, ''),
           COALESCE(var_desc, ''), GREATEST(ROUND(dou_amt, v_dec), 0), GREATEST(-ROUND(dou_amt, v_dec), 0)
    FROM tmp_ar_py_je WHERE ROUND(dou_amt, v_dec) <> 0;
  UPDATE ame_ar_py SET int_jid = v_jid WHERE var_id = P1;
  DROP TEMPORARY TABLE tmp_ar_py_je;
END$$
-- Posts receipt P1 by user P2 (P3, P4: -1 as AR_PY passes them): its journal, status Posted, the invoices' status.
CREATE PROCEDURE AME_PRO_POST_AR_PY_1(P1 VARCHAR(50), P2 VARCHAR(50), P3 INT, P4 INT)
BEGIN
  CALL AME_PRO_AR_PY_JE(P1, P2);
  UPDATE ame_ar_py SET var_status = 'Posted' WHERE var_id = P1;
  CALL AME_PRO_UPDATE_PMT_STATUS_PY(P1);
END$$
-- Posted receipt P1, user P2: P3 = 1 reposts (rewrites its journal from the saved receipt), P3 = 0 unposts (removes the
-- journal, status back to Open); then the invoices' payment status follows.
CREATE PROCEDURE AME_PRO_POST_AR_PY_2(P1 VARCHAR(50), P2 VARCHAR(50), P3 INT)
BEGIN
  IF P3 = 1 THEN
    CALL AME_PRO_AR_PY_JE(P1, P2);
  ELSE
    DELETE J, D FROM ame_ar_py T JOIN ame_gl_je J ON J.int_jid = T.int_jid LEFT JOIN ame_gl_je_det D ON D.int_jid = J.int_jid
    WHERE T.var_id = P1;
    UPDATE ame_ar_py SET var_status = 'Open', int_jid = NULL WHERE var_id = P1;
  END IF;
  CALL AME_PRO_UPDATE_PMT_STATUS_PY(P1);
END$$
-- The AR-PY mode of AME_PRO_UPDATE_PMT_STATUS (db/10_ar_sm.sql): the payment status of the invoices on receipt P1 and
-- of its customer, from what the Posted receipts have settled of each (discount + cash + applied):
-- Unpaid, Partially Paid or Fully Paid.
CREATE PROCEDURE AME_PRO_UPDATE_PMT_STATUS_PY(P1 VARCHAR(50))
  UPDATE ame_ar_in I LEFT JOIN
    (SELECT D.var_num, SUM(D.dou_disc + D.dou_amt + D.dou_app) AS dou_paid FROM ame_ar_py_det D
     JOIN ame_ar_py P ON P.var_id = D.var_id WHERE P.var_type = 'Apply to Sale Invoice' AND P.var_status = 'Posted'
     GROUP BY D.var_num) X ON X.var_num = I.var_id
  SET I.var_pmtstatus = CASE WHEN COALESCE(X.dou_paid, 0) <= 0 THEN 'Unpaid'
                             WHEN ROUND(I.dou_net - X.dou_paid, 6) <= 0 THEN 'Fully Paid' ELSE 'Partially Paid' END
  WHERE I.var_id IN (SELECT var_num FROM ame_ar_py_det WHERE var_id = P1)
     OR I.var_cusid = (SELECT var_cusid FROM ame_ar_py WHERE var_id = P1)$$
DELIMITER ;
