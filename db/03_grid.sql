-- Grid layouts that GridProperty(module, type, grid) builds: one row per column, in position order.
-- var_kind: text, number (right-aligned, var_format), check (a Boolean tick); tin_button: the grid's button shows there.
-- A column named '' is where the forms put the current cell (DGV1("", 0), Cells("")): the tick.
DROP TABLE IF EXISTS ame_sys_grid;
CREATE TABLE ame_sys_grid (
  var_module VARCHAR(20) NOT NULL, var_type VARCHAR(50) NOT NULL, int_pos INT NOT NULL,
  var_name VARCHAR(50) NOT NULL DEFAULT '', var_header VARCHAR(50) NOT NULL DEFAULT '',
  var_kind VARCHAR(10) NOT NULL DEFAULT 'text', int_width INT NOT NULL DEFAULT 100,
  tin_readonly TINYINT NOT NULL DEFAULT 0, tin_button TINYINT NOT NULL DEFAULT 0,
  var_format VARCHAR(20) NOT NULL DEFAULT '',
  PRIMARY KEY (var_module, var_type, int_pos));

INSERT INTO ame_sys_grid (var_module, var_type, int_pos, var_name, var_header, var_kind, int_width, tin_readonly, tin_button, var_format) VALUES
('AR-PY', 'Apply to Sale Invoice', 0, 'Invoice No', 'Invoice No', 'text', 110, 1, 0, ''),
('AR-PY', 'Apply to Sale Invoice', 1, 'Rate', 'Rate', 'number', 70, 1, 0, ''),
('AR-PY', 'Apply to Sale Invoice', 2, 'Date', 'Date', 'text', 90, 1, 0, 'dd-MMM-yyyy'),
('AR-PY', 'Apply to Sale Invoice', 3, 'Original Amount', 'Original Amount', 'number', 110, 1, 0, 'N2'),
('AR-PY', 'Apply to Sale Invoice', 4, 'Amount', 'Amount', 'number', 110, 1, 0, 'N2'),
('AR-PY', 'Apply to Sale Invoice', 5, 'Amount Due', 'Amount Due', 'number', 110, 1, 0, 'N2'),
('AR-PY', 'Apply to Sale Invoice', 6, 'Balance', 'Balance', 'number', 110, 1, 0, 'N2'),
('AR-PY', 'Apply to Sale Invoice', 7, 'Description', 'Description', 'text', 200, 0, 1, ''),
('AR-PY', 'Apply to Sale Invoice', 8, 'Discount', 'Discount', 'number', 100, 0, 0, 'N2'),
('AR-PY', 'Apply to Sale Invoice', 9, 'Cash Receipt', 'Cash Receipt', 'number', 110, 0, 0, 'N2'),
('AR-PY', 'Apply to Sale Invoice', 10, '', 'Pay', 'check', 40, 0, 0, ''),
('AR-PY', 'Apply to Sale Invoice', 11, 'Applied Receipt', 'Applied Receipt', 'number', 110, 1, 0, 'N2'),

('AR-PY', 'Apply to GL Account', 0, 'Account Id', 'Account Id', 'text', 100, 0, 1, ''),
('AR-PY', 'Apply to GL Account', 1, 'Account Name', 'Account Name', 'text', 200, 1, 0, ''),
('AR-PY', 'Apply to GL Account', 2, 'Class Id', 'Class Id', 'text', 90, 0, 1, ''),
('AR-PY', 'Apply to GL Account', 3, 'Description', 'Description', 'text', 250, 0, 1, ''),
('AR-PY', 'Apply to GL Account', 4, 'Amount', 'Amount', 'number', 110, 0, 0, 'N2'),

('AR-PY', 'Apply Document', 0, 'Type', 'Type', 'text', 100, 1, 0, ''),
('AR-PY', 'Apply Document', 1, 'Entry No', 'Entry No', 'text', 100, 1, 0, ''),
('AR-PY', 'Apply Document', 2, 'Reference', 'Reference', 'text', 100, 1, 0, ''),
('AR-PY', 'Apply Document', 3, 'Date', 'Date', 'text', 90, 1, 0, 'dd-MMM-yyyy'),
('AR-PY', 'Apply Document', 4, 'Original Amount', 'Original Amount', 'number', 110, 1, 0, 'N2'),
('AR-PY', 'Apply Document', 5, 'Applied Amount', 'Applied Amount', 'number', 110, 1, 0, 'N2'),
('AR-PY', 'Apply Document', 6, 'Amount Due', 'Amount Due', 'number', 110, 1, 0, 'N2'),
('AR-PY', 'Apply Document', 7, 'Balance', 'Balance', 'number', 110, 1, 0, 'N2'),
('AR-PY', 'Apply Document', 8, 'Description', 'Description', 'text', 200, 0, 1, ''),
('AR-PY', 'Apply Document', 9, 'Applied Payment', 'Applied Payment', 'number', 110, 0, 0, 'N2'),
('AR-PY', 'Apply Document', 10, '', 'Apply', 'check', 40, 0, 0, ''),

('AR-PY-ITE', 'Apply to Sale Invoice', 0, 'Line', 'Line', 'text', 50, 1, 0, ''),
('AR-PY-ITE', 'Apply to Sale Invoice', 1, 'Item Id', 'Item Id', 'text', 100, 1, 0, ''),
('AR-PY-ITE', 'Apply to Sale Invoice', 2, 'Item Name', 'Item Name', 'text', 180, 1, 0, ''),
('AR-PY-ITE', 'Apply to Sale Invoice', 3, 'Original Amount', 'Original Amount', 'number', 110, 1, 0, 'N2'),
('AR-PY-ITE', 'Apply to Sale Invoice', 4, 'Amount', 'Amount', 'number', 110, 1, 0, 'N2'),
('AR-PY-ITE', 'Apply to Sale Invoice', 5, 'Amount Due', 'Amount Due', 'number', 110, 1, 0, 'N2'),
('AR-PY-ITE', 'Apply to Sale Invoice', 6, 'Balance', 'Balance', 'number', 110, 1, 0, 'N2'),
('AR-PY-ITE', 'Apply to Sale Invoice', 7, 'Description', 'Description', 'text', 200, 0, 1, ''),
('AR-PY-ITE', 'Apply to Sale Invoice', 8, 'Applied Receipt', 'Applied Receipt', 'number', 110, 1, 0, 'N2'),
('AR-PY-ITE', 'Apply to Sale Invoice', 9, 'Discount', 'Discount', 'number', 100, 0, 0, 'N2'),
('AR-PY-ITE', 'Apply to Sale Invoice', 10, 'Cash Receipt', 'Cash Receipt', 'number', 110, 0, 0, 'N2'),
('AR-PY-ITE', 'Apply to Sale Invoice', 11, '', 'Pay', 'check', 40, 0, 0, ''),

('AR-SM', 'AR-SM', 0, 'Item Id', 'Item Id', 'text', 100, 1, 0, ''),
('AR-SM', 'AR-SM', 1, 'Item Name', 'Item Name', 'text', 180, 1, 0, ''),
('AR-SM', 'AR-SM', 2, 'Description', 'Description', 'text', 200, 0, 1, ''),
('AR-SM', 'AR-SM', 3, 'Location', 'Location', 'text', 80, 1, 0, ''),
('AR-SM', 'AR-SM', 4, 'UOM', 'UOM', 'text', 60, 1, 0, ''),
('AR-SM', 'AR-SM', 5, 'Sold Qty', 'Sold Qty', 'number', 80, 1, 0, '#,##0.#####'),
('AR-SM', 'AR-SM', 6, 'Sold FOC', 'Sold FOC', 'number', 80, 1, 0, '#,##0.#####'),
('AR-SM', 'AR-SM', 7, 'Shipped Qty', 'Shipped Qty', 'number', 80, 1, 0, '#,##0.#####'),
('AR-SM', 'AR-SM', 8, 'Shipped FOC', 'Shipped FOC', 'number', 80, 1, 0, '#,##0.#####'),
('AR-SM', 'AR-SM', 9, 'Qty to Ship', 'Qty to Ship', 'number', 80, 0, 0, '#,##0.#####'),
('AR-SM', 'AR-SM', 10, 'FOC to Ship', 'FOC to Ship', 'number', 80, 0, 0, '#,##0.#####'),
('AR-SM', 'AR-SM', 11, '', 'Ship', 'check', 40, 0, 0, ''),
('AR-SM', 'AR-SM', 12, 'Num', 'Num', 'text', 100, 1, 0, ''),
('AR-SM', 'AR-SM', 13, 'Line', 'Line', 'text', 50, 1, 0, '');

-- Prepayment lines and AR_RF_APP's ledger lines (AP-PY) take the GL Account layout.
INSERT INTO ame_sys_grid SELECT 'AR-PY', 'Prepayment', int_pos, var_name, var_header, var_kind, int_width, tin_readonly,
  tin_button, var_format FROM ame_sys_grid WHERE var_module = 'AR-PY' AND var_type = 'Apply to GL Account';
INSERT INTO ame_sys_grid SELECT 'AP-PY', var_type, int_pos, var_name, var_header, var_kind, int_width, tin_readonly,
  tin_button, var_format FROM ame_sys_grid WHERE var_module = 'AR-PY' AND var_type = 'Apply to GL Account';
