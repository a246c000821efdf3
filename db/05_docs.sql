-- Sale documents: invoices (ame_ar_in), returns (ame_ar_ret) and credit notes (ame_ar_cn), with their lines.
-- Header: amounts in the document's currency (var_cur, rate dou_rate to the home currency); var_status Open/Posted/
-- Deleted; var_pmtstatus and var_shipstatus are kept by AME_PRO_UPDATE_PMT_STATUS.
DROP TABLE IF EXISTS ame_ar_in, ame_ar_in_det, ame_ar_ret, ame_ar_ret_det, ame_ar_cn, ame_ar_cn_det;
CREATE TABLE ame_ar_in (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_cusid VARCHAR(50) NOT NULL DEFAULT '',
  var_claid VARCHAR(50) NOT NULL DEFAULT '', var_empid VARCHAR(50) NOT NULL DEFAULT '',
  var_ref VARCHAR(200) NOT NULL DEFAULT '', var_desc VARCHAR(2000) NOT NULL DEFAULT '',
  var_cur VARCHAR(10) NOT NULL DEFAULT '', dou_rate DOUBLE NOT NULL DEFAULT 1,
  dat_date DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP, dat_due DATETIME NULL,
  var_status VARCHAR(20) NOT NULL DEFAULT 'Open', var_pmtstatus VARCHAR(50) NOT NULL DEFAULT 'Unpaid',
  var_shipstatus VARCHAR(50) NOT NULL DEFAULT 'Unshipped',
  dou_amt DOUBLE NOT NULL DEFAULT 0, dou_disc DOUBLE NOT NULL DEFAULT 0, dou_net DOUBLE NOT NULL DEFAULT 0,
  dou_funnet DOUBLE NOT NULL DEFAULT 0,
  var_create VARCHAR(50) NOT NULL DEFAULT '', dat_create DATETIME NULL,
  var_modify VARCHAR(50) NOT NULL DEFAULT '', dat_modify DATETIME NULL);
-- Lines: int_poline is the line number that shipments (ame_ar_sm_det.int_poline) and receipts by item refer to.
CREATE TABLE ame_ar_in_det (
  var_id VARCHAR(50) NOT NULL, int_poline INT NOT NULL, var_itemid VARCHAR(50) NOT NULL DEFAULT '',
  var_desc VARCHAR(2000) NOT NULL DEFAULT '', var_locid VARCHAR(50) NOT NULL DEFAULT '',
  var_uomid VARCHAR(50) NOT NULL DEFAULT '', dou_qty DOUBLE NOT NULL DEFAULT 0, dou_foc DOUBLE NOT NULL DEFAULT 0,
  dou_price DOUBLE NOT NULL DEFAULT 0, dou_disc DOUBLE NOT NULL DEFAULT 0, dou_amt DOUBLE NOT NULL DEFAULT 0,
  PRIMARY KEY (var_id, int_poline));
CREATE TABLE ame_ar_ret LIKE ame_ar_in;
CREATE TABLE ame_ar_ret_det LIKE ame_ar_in_det;
CREATE TABLE ame_ar_cn LIKE ame_ar_in;
CREATE TABLE ame_ar_cn_det LIKE ame_ar_in_det;
