-- Sales shipment (AR_SM): header ame_ar_sm, lines ame_ar_sm_det, and the routines of AR_SM and AR_SM_HIS.
-- A shipment of type AR-IN / AR-RET / AR-CN ships lines of invoices / returns / credit notes (db/05_docs.sql);
-- ame_ar_sm_det.var_poid and int_poline name the document and its line. Deleted shipments count for nothing.
DROP TABLE IF EXISTS ame_ar_sm, ame_ar_sm_det;
CREATE TABLE ame_ar_sm (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_type VARCHAR(20) NOT NULL DEFAULT '',
  var_cusid VARCHAR(50) NOT NULL DEFAULT '', var_empid VARCHAR(50) NOT NULL DEFAULT '',
  var_status VARCHAR(20) NOT NULL DEFAULT 'In Progress', var_ref VARCHAR(200) NOT NULL DEFAULT '',
  var_desc VARCHAR(2000) NOT NULL DEFAULT '', dat_date DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  tin_progress TINYINT NOT NULL DEFAULT 0, var_shipid VARCHAR(20) NOT NULL DEFAULT '',
  var_shipaddr VARCHAR(2000) NOT NULL DEFAULT '',
  var_create VARCHAR(50) NOT NULL DEFAULT '', dat_create DATETIME NULL,
  var_modify VARCHAR(50) NOT NULL DEFAULT '', dat_modify DATETIME NULL);
-- Column order is the order AR_SM.Insert_Detail adds rows in.
CREATE TABLE ame_ar_sm_det (
  var_id VARCHAR(50) NOT NULL, int_line INT NOT NULL, var_itemid VARCHAR(50) NULL, var_locid VARCHAR(50) NULL,
  var_uomid VARCHAR(50) NULL, var_desc VARCHAR(2000) NULL, var_poid VARCHAR(50) NULL,
  dou_qty DOUBLE NOT NULL DEFAULT 0, dou_foc DOUBLE NOT NULL DEFAULT 0, int_poline INT NULL,
  PRIMARY KEY (var_id, int_line), KEY (var_poid, int_poline));

-- The lines of the three kinds of document, with the document type as a shipment names it.
CREATE OR REPLACE VIEW ame_v_ar_sm_doc AS
  SELECT 'AR-IN' AS var_type, H.var_id, H.var_cusid, D.int_poline, D.var_itemid, D.var_desc, D.var_locid, D.var_uomid,
         D.dou_qty, D.dou_foc FROM ame_ar_in H JOIN ame_ar_in_det D ON D.var_id = H.var_id
  UNION ALL SELECT 'AR-RET', H.var_id, H.var_cusid, D.int_poline, D.var_itemid, D.var_desc, D.var_locid, D.var_uomid,
         D.dou_qty, D.dou_foc FROM ame_ar_ret H JOIN ame_ar_ret_det D ON D.var_id = H.var_id
  UNION ALL SELECT 'AR-CN', H.var_id, H.var_cusid, D.int_poline, D.var_itemid, D.var_desc, D.var_locid, D.var_uomid,
         D.dou_qty, D.dou_foc FROM ame_ar_cn H JOIN ame_ar_cn_det D ON D.var_id = H.var_id;

-- The lines of the live (not Deleted) shipments, by the document line they ship.
CREATE OR REPLACE VIEW ame_v_ar_sm_ship AS
  SELECT L.var_poid, L.int_poline, S.var_type, S.var_id AS var_smid, L.dou_qty, L.dou_foc
  FROM ame_ar_sm_det L JOIN ame_ar_sm S ON S.var_id = L.var_id AND S.var_status <> 'Deleted';

DELIMITER $$
-- P1 AR-SM-IN/-RET/-CN (or ''), P2 the documents as 'a','b', P3 this shipment, P4 the currency (not needed for
-- quantities). One row per document line in AR_SM's grid order: item, item name, description, location, UOM,
-- sold, FOC sold, shipped and FOC shipped by other shipments, this shipment's quantity and FOC, tick, Num, Line; the
-- description is this shipment's own where it has saved the line.
DROP PROCEDURE IF EXISTS AME_PRO_LOAD_ORDER$$
CREATE PROCEDURE AME_PRO_LOAD_ORDER(P1 VARCHAR(20), P2 TEXT, P3 VARCHAR(50), P4 VARCHAR(10))
BEGIN
  DROP TEMPORARY TABLE IF EXISTS tmp_ar_sm_order;
  -- A table, so that the tick comes back as a Boolean and the line as an INT.
  CREATE TEMPORARY TABLE tmp_ar_sm_order (
    var_itemid VARCHAR(50), `Item Name` VARCHAR(200), var_desc VARCHAR(2000), var_locid VARCHAR(50),
    var_uomid VARCHAR(50), dou_purqty DOUBLE, dou_purfoc DOUBLE, dou_orderqty DOUBLE, dou_orderfoc DOUBLE,
    dou_qty DOUBLE, dou_foc DOUBLE, tin_tick TINYINT(1), var_id VARCHAR(50), int_poline INT);
  INSERT INTO tmp_ar_sm_order
    SELECT D.var_itemid, COALESCE(I.var_name, ''), COALESCE((SELECT L.var_desc FROM ame_ar_sm_det L WHERE L.var_id = P3
           AND L.var_poid = D.var_id AND L.int_poline = D.int_poline), D.var_desc), D.var_locid, D.var_uomid, D.dou_qty, D.dou_foc,
           COALESCE(SUM(IF(S.var_smid <> P3, S.dou_qty, 0)), 0), COALESCE(SUM(IF(S.var_smid <> P3, S.dou_foc, 0)), 0),
           COALESCE(SUM(IF(S.var_smid = P3, S.dou_qty, 0)), 0), COALESCE(SUM(IF(S.var_smid = P3, S.dou_foc, 0)), 0),
           0, D.var_id, D.int_poline
    FROM ame_v_ar_sm_doc D LEFT JOIN ame_mt_ite I ON I.var_id = D.var_itemid
    LEFT JOIN ame_v_ar_sm_ship S ON S.var_poid = D.var_id AND S.int_poline = D.int_poline AND S.var_type = D.var_type
    WHERE D.var_type = REPLACE(P1, 'SM-', '') AND FIND_IN_SET(D.var_id, REPLACE(P2, '''', '')) > 0
    GROUP BY D.var_id, D.int_poline ORDER BY D.var_id, D.int_poline;
  SELECT * FROM tmp_ar_sm_order;
  DROP TEMPORARY TABLE tmp_ar_sm_order;
END$$

-- P1 AR-IN/AR-RET/AR-CN, P2 the document, P3 decimals. Table 0: the document's lines with sold, shipped and balance
-- (quantity and FOC together) at cells 4-6; table 1: the live shipments' lines of it, the shipment in column 0.
DROP PROCEDURE IF EXISTS AME_PRO_LOAD_SM_HIS$$
CREATE PROCEDURE AME_PRO_LOAD_SM_HIS(P1 VARCHAR(20), P2 VARCHAR(50), P3 INT)
BEGIN
  SELECT D.var_itemid AS `Item Id`, COALESCE(I.var_name, '') AS `Item Name`, D.var_locid AS `Location`,
         D.var_uomid AS `UOM`, ROUND(D.dou_qty + D.dou_foc, P3) AS `Quantity Sold`,
         ROUND(COALESCE(SUM(S.dou_qty + S.dou_foc), 0), P3) AS `Quantity Shipped`,
         ROUND(D.dou_qty + D.dou_foc - COALESCE(SUM(S.dou_qty + S.dou_foc), 0), P3) AS `Quantity Balance`
  FROM ame_v_ar_sm_doc D LEFT JOIN ame_mt_ite I ON I.var_id = D.var_itemid
  LEFT JOIN ame_v_ar_sm_ship S ON S.var_poid = D.var_id AND S.int_poline = D.int_poline AND S.var_type = D.var_type
  WHERE D.var_type = P1 AND D.var_id = P2
  GROUP BY D.int_poline ORDER BY D.int_poline;
  SELECT S.var_id AS `Shipment No`, S.dat_date AS `Date`, S.var_status AS `Status`, L.var_itemid AS `Item Id`,
         COALESCE(I.var_name, '') AS `Item Name`, L.var_locid AS `Location`, L.var_uomid AS `UOM`,
         ROUND(L.dou_qty, P3) AS `Quantity`, ROUND(L.dou_foc, P3) AS `FOC`
  FROM ame_ar_sm S JOIN ame_ar_sm_det L ON L.var_id = S.var_id LEFT JOIN ame_mt_ite I ON I.var_id = L.var_itemid
  WHERE S.var_type = P1 AND L.var_poid = P2 AND S.var_status <> 'Deleted' AND (L.dou_qty <> 0 OR L.dou_foc <> 0)
  ORDER BY S.dat_date, S.var_id, L.int_line;
END$$

-- P1 the mode, P2 the shipment (or receipt), P3 the currency. AR-SM-IN/-RET/-CN: recomputes var_shipstatus of the
-- documents of the shipment and of its customer: Unshipped, Partially Shipped or Fully Shipped (no line left to ship).
-- AR-PY: the payment status of receipt P2's invoices (AME_PRO_UPDATE_PMT_STATUS_PY, db/07_post.sql).
DROP PROCEDURE IF EXISTS AME_PRO_UPDATE_PMT_STATUS$$
CREATE PROCEDURE AME_PRO_UPDATE_PMT_STATUS(P1 VARCHAR(20), P2 VARCHAR(50), P3 VARCHAR(10))
BEGIN
  IF P1 IN ('AR-SM-IN', 'AR-SM-RET', 'AR-SM-CN') THEN
    DROP TEMPORARY TABLE IF EXISTS tmp_ar_sm_state;
    CREATE TEMPORARY TABLE tmp_ar_sm_state AS
      SELECT var_id, CASE WHEN SUM(dou_ship) = 0 THEN 'Unshipped' WHEN SUM(GREATEST(dou_sold - dou_ship, 0)) = 0
                          THEN 'Fully Shipped' ELSE 'Partially Shipped' END AS var_shipstatus
      FROM (SELECT D.var_id, D.dou_qty + D.dou_foc AS dou_sold, COALESCE(SUM(S.dou_qty + S.dou_foc), 0) AS dou_ship
            FROM ame_v_ar_sm_doc D
            LEFT JOIN ame_v_ar_sm_ship S ON S.var_poid = D.var_id AND S.int_poline = D.int_poline AND S.var_type = D.var_type
            WHERE D.var_type = REPLACE(P1, 'SM-', '')
              AND (D.var_id IN (SELECT var_poid FROM ame_ar_sm_det WHERE var_id = P2)
                   OR D.var_cusid = (SELECT var_cusid FROM ame_ar_sm WHERE var_id = P2))
            GROUP BY D.var_id, D.int_poline) X
      GROUP BY var_id;
    UPDATE ame_ar_in H JOIN tmp_ar_sm_state T ON T.var_id = H.var_id SET H.var_shipstatus = T.var_shipstatus WHERE P1 = 'AR-SM-IN';
    UPDATE ame_ar_ret H JOIN tmp_ar_sm_state T ON T.var_id = H.var_id SET H.var_shipstatus = T.var_shipstatus WHERE P1 = 'AR-SM-RET';
    UPDATE ame_ar_cn H JOIN tmp_ar_sm_state T ON T.var_id = H.var_id SET H.var_shipstatus = T.var_shipstatus WHERE P1 = 'AR-SM-CN';
    DROP TEMPORARY TABLE tmp_ar_sm_state;
  ELSEIF P1 = 'AR-PY' THEN
    CALL AME_PRO_UPDATE_PMT_STATUS_PY(P2);
  END IF;
END$$
DELIMITER ;
