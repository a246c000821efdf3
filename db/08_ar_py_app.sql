-- Applications of a receipt (AR_PY_APP, AR_PY_ITE, AR_PY_ITE_APP) and the payment histories (AR_PY_HIS_1, AR_PY_HIS_2).
-- The tables ame_ar_py_app, ame_ar_py_ite and ame_ar_py_ite_app are in 06_ar_py.sql.
DROP FUNCTION IF EXISTS AME_FUN_AR_PY_APP_USED;
DROP PROCEDURE IF EXISTS AME_PRO_LOAD_PY_APP_PRESS;
DROP PROCEDURE IF EXISTS AME_PRO_LOAD_PY_HIS;
DELIMITER $$
-- What is used of credit P2 of type P1 ('Credit Note', 'Sale Return', 'Prepayment') by receipts other than P3 (not
-- deleted), on invoices and on invoice lines; a prepayment also by its own GL applications and by its refunds other
-- than P3 (AME_FUN_AR_RF_PAID, db/09_ar_rf.sql).
CREATE FUNCTION AME_FUN_AR_PY_APP_USED(P1 VARCHAR(50), P2 VARCHAR(50), P3 VARCHAR(50)) RETURNS DOUBLE READS SQL DATA
  RETURN (SELECT COALESCE(SUM(T1.dou_app), 0) FROM
           (SELECT var_id, dou_app FROM ame_ar_py_app WHERE var_doctype = P1 AND var_docid = P2
            UNION ALL SELECT var_id, dou_app FROM ame_ar_py_ite_app WHERE var_doctype = P1 AND var_docid = P2
            UNION ALL SELECT var_id, dou_app FROM ame_ar_py_app WHERE P1 = 'Prepayment' AND var_id = P2) T1
          JOIN ame_ar_py T2 ON T2.var_id = T1.var_id WHERE T1.var_id <> P3 AND T2.var_status <> 'Deleted')
         + IF(P1 = 'Prepayment', AME_FUN_AR_RF_PAID(P2, P3), 0)$$
-- For customer P1, receipt P2 and invoice P3 (in a prepayment, P3 = P2), amounts rounded to P5 decimals, in the grid's
-- order (the dialogs add the rows by position and change the named columns):
-- P4 'AR-PY': the customer's credit notes, sale returns and prepayments (other than P2, in the invoice's currency)
--   with something free: type, id, reference, date, original amount, used by other receipts, amount due (free),
--   balance, description, applied payment (0: the dialog puts this receipt's own in it).
-- P4 'AR-PY-ITE': the lines of invoice P3: line, item, item name, original amount, amount and amount due (open before
--   this receipt), balance, description, applied, discount, cash (0: the dialog puts this receipt's own in them).
CREATE PROCEDURE AME_PRO_LOAD_PY_APP_PRESS(P1 VARCHAR(50), P2 VARCHAR(50), P3 VARCHAR(50), P4 VARCHAR(20), P5 INT)
BEGIN
  IF P4 = 'AR-PY-ITE' THEN
    SELECT T1.int_poline, T1.var_itemid, COALESCE(T3.var_name, '') AS `Item Name`, ROUND(T1.dou_amt, P5) AS `Original Amount`,
           ROUND(T1.dou_amt - COALESCE(T2.paid, 0), P5) AS `Amount`, ROUND(T1.dou_amt - COALESCE(T2.paid, 0), P5) AS `Amount Due`,
           0e0 AS `Balance`, COALESCE(T4.var_desc, '') AS `Description`, 0e0 AS dou_app, 0e0 AS dou_disc, 0e0 AS dou_amt
    FROM ame_ar_in_det T1
    LEFT JOIN (SELECT I.int_poline, I.var_itemid, SUM(I.dou_app + I.dou_disc + I.dou_amt) AS paid FROM ame_ar_py_ite I
               JOIN ame_ar_py P ON P.var_id = I.var_id WHERE I.var_num = P3 AND I.var_id <> P2 AND P.var_status <> 'Deleted'
               GROUP BY I.int_poline, I.var_itemid) T2 ON T2.int_poline = T1.int_poline AND T2.var_itemid = T1.var_itemid
    LEFT JOIN ame_mt_ite T3 ON T3.var_id = T1.var_itemid
    LEFT JOIN ame_ar_py_ite T4 ON T4.var_id = P2 AND T4.var_num = P3 AND T4.int_poline = T1.int_poline AND T4.var_itemid = T1.var_itemid
    WHERE T1.var_id = P3 ORDER BY T1.int_poline;
  ELSE
    SELECT `Type`, `Entry No`, `Reference`, `Date`, ROUND(amt, P5) AS `Original Amount`, ROUND(used, P5) AS `Applied Amount`,
           ROUND(amt - used, P5) AS `Amount Due`, ROUND(amt - used, P5) AS `Balance`, '' AS `Description`, 0e0 AS `Applied Payment`
    FROM (SELECT T.*, AME_FUN_AR_PY_APP_USED(`Type`, `Entry No`, P2) AS used FROM
           (SELECT 'Credit Note' AS `Type`, var_id AS `Entry No`, var_ref AS `Reference`, dat_date AS `Date`, dou_net AS amt, var_cur
            FROM ame_ar_cn WHERE var_cusid = P1 AND var_status <> 'Deleted'
            UNION ALL SELECT 'Sale Return', var_id, var_ref, dat_date, dou_net, var_cur
            FROM ame_ar_ret WHERE var_cusid = P1 AND var_status <> 'Deleted'
            UNION ALL SELECT 'Prepayment', var_id, var_ref, dat_date, dou_amt, var_cur
            FROM ame_ar_py WHERE var_cusid = P1 AND var_type = 'Prepayment' AND var_status <> 'Deleted' AND var_id <> P2) T
          WHERE T.var_cur = COALESCE((SELECT var_cur FROM ame_ar_in WHERE var_id = P3), T.var_cur)) T
    WHERE ROUND(amt - used, P5) > 0 ORDER BY `Date`, `Type`, `Entry No`;
  END IF;
END$$
-- P1 'AR-IN': the receipts paid against invoice P2 (the last three columns applied, discount, cash).
-- P1 'AR-PY': what has been applied out of receipt P2 (a prepayment): by other receipts on invoices and invoice lines,
--   to GL accounts by itself, and by its refunds ('AR-RF', ame_ar_rf: db/09_ar_rf.sql); the last column the amount.
CREATE PROCEDURE AME_PRO_LOAD_PY_HIS(P1 VARCHAR(20), P2 VARCHAR(50))
BEGIN
  IF P1 = 'AR-IN' THEN
    SELECT T1.var_id AS `Entry No`, T1.dat_date AS `Date`, T1.var_ref AS `Reference`, T1.var_desc AS `Description`,
           T1.var_status AS `Status`, T2.dou_app AS `Applied`, T2.dou_disc AS `Discount`, T2.dou_amt AS `Cash`
    FROM ame_ar_py_det T2 JOIN ame_ar_py T1 ON T1.var_id = T2.var_id
    WHERE T2.var_num = P2 AND T1.var_type = 'Apply to Sale Invoice' ORDER BY T1.dat_date, T1.var_id, T2.int_line;
  ELSE
    SELECT `Type`, `Entry No`, `Date`, `Applied To`, `Description`, `Status`, `Applied` FROM
      (SELECT 'AR-PY' AS `Type`, T1.var_id AS `Entry No`, T1.dat_date AS `Date`, T2.var_num AS `Applied To`,
              COALESCE(T2.var_desc, '') AS `Description`, T1.var_status AS `Status`, T2.dou_app AS `Applied`, T2.int_line
       FROM (SELECT var_id, var_num, var_desc, dou_app, int_line FROM ame_ar_py_app
             WHERE var_doctype = 'Prepayment' AND var_docid = P2 AND var_id <> P2
             UNION ALL SELECT var_id, var_num, var_desc, dou_app, int_line FROM ame_ar_py_ite_app
             WHERE var_doctype = 'Prepayment' AND var_docid = P2 AND var_id <> P2
             UNION ALL SELECT var_id, var_docid, var_desc, dou_app, int_line FROM ame_ar_py_app WHERE var_id = P2) T2
       JOIN ame_ar_py T1 ON T1.var_id = T2.var_id
       UNION ALL SELECT 'AR-RF', var_id, dat_date, var_accid, var_desc, var_status, dou_net, 0 FROM ame_ar_rf WHERE var_pyid = P2) T
    ORDER BY `Date`, `Entry No`, int_line;
  END IF;
END$$
DELIMITER ;
