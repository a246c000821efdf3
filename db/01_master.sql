-- Master data: customers, employees, payment methods, accounts, classes, items, ship-to addresses.
DROP TABLE IF EXISTS ame_mt_cus, ame_mt_emp, ame_mt_pmt_meth, ame_mt_acc, ame_mt_cla, ame_mt_ite, ame_mt_ship_addr;
CREATE TABLE ame_mt_cus (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_name VARCHAR(200) NOT NULL DEFAULT '',
  var_pmttype VARCHAR(50) NOT NULL DEFAULT '', var_cur VARCHAR(10) NOT NULL DEFAULT '',
  tin_inactive TINYINT NOT NULL DEFAULT 0);
CREATE TABLE ame_mt_emp (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_name VARCHAR(200) NOT NULL DEFAULT '',
  tin_rep TINYINT NOT NULL DEFAULT 0, tin_inactive TINYINT NOT NULL DEFAULT 0);
CREATE TABLE ame_mt_pmt_meth (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_name VARCHAR(200) NOT NULL DEFAULT '',
  tin_inactive TINYINT NOT NULL DEFAULT 0);
CREATE TABLE ame_mt_acc (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_name VARCHAR(200) NOT NULL DEFAULT '',
  var_cur VARCHAR(10) NOT NULL DEFAULT '', tin_inactive TINYINT NOT NULL DEFAULT 0);
CREATE TABLE ame_mt_cla (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_name VARCHAR(200) NOT NULL DEFAULT '',
  tin_inactive TINYINT NOT NULL DEFAULT 0);
CREATE TABLE ame_mt_ite (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_name VARCHAR(200) NOT NULL DEFAULT '',
  tin_inactive TINYINT NOT NULL DEFAULT 0);
CREATE TABLE ame_mt_ship_addr (
  var_num VARCHAR(50) NOT NULL, var_type VARCHAR(20) NOT NULL, var_id VARCHAR(20) NOT NULL,
  var_name VARCHAR(200) NOT NULL DEFAULT '', var_addr VARCHAR(200) NOT NULL DEFAULT '',
  var_addr1 VARCHAR(200) NOT NULL DEFAULT '', var_addr2 VARCHAR(200) NOT NULL DEFAULT '',
  var_addr3 VARCHAR(200) NOT NULL DEFAULT '', var_addr4 VARCHAR(200) NOT NULL DEFAULT '',
  var_addr5 VARCHAR(200) NOT NULL DEFAULT '', var_addr6 VARCHAR(200) NOT NULL DEFAULT '',
  var_addr7 VARCHAR(200) NOT NULL DEFAULT '', tin_default TINYINT NOT NULL DEFAULT 0,
  PRIMARY KEY (var_num, var_type, var_id));
