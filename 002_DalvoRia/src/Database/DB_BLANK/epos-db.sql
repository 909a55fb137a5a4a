-- Blank epos-db.mdb (a SQLite file read through the Jet stand-in in stubs/OleDb).
-- The base tables; db_sync.validate_db creates the others (customers, accounts, departments,
-- sync_settings, ud_settings, smtp_settings, purchase_orders, z_image, hq_settings) and adds
-- the later columns on first start, migrating version_info to its current db_version.
CREATE TABLE stock (
  item_id TEXT(50) COLLATE NOCASE CONSTRAINT item_id PRIMARY KEY,
  item_description TEXT(50) COLLATE NOCASE,
  item_cost_incvat CURRENCY,
  item_retail CURRENCY,
  item_tax_rate SINGLE,
  item_stock_level INT,
  item_supplier INT,
  item_reorder SINGLE,
  item_high_level SINGLE,
  item_promo_type TEXT(50) COLLATE NOCASE,
  item_promo_quantity SMALLINT,
  item_promo_discount CURRENCY,
  item_box_code TEXT(50) COLLATE NOCASE,
  item_box_quantity SMALLINT,
  item_box_cost CURRENCY,
  item_udkey TEXT(50) COLLATE NOCASE,
  item_ud_index SMALLINT
);
CREATE TABLE users (
  user_id INTEGER CONSTRAINT user_id PRIMARY KEY AUTOINCREMENT,
  user_name TEXT(50) COLLATE NOCASE,
  user_display_name TEXT(50) COLLATE NOCASE,
  user_password TEXT(50) COLLATE NOCASE,
  user_level SMALLINT
);
CREATE TABLE transactions (
  transaction_id INTEGER CONSTRAINT transaction_id PRIMARY KEY AUTOINCREMENT,
  transaction_time DATETIME,
  transaction_station SMALLINT,
  transaction_vat CURRENCY,
  transaction_nonvat CURRENCY,
  transaction_cost CURRENCY,
  transaction_profit CURRENCY
);
CREATE TABLE suppliers (
  supplier_id INTEGER CONSTRAINT supplier_id PRIMARY KEY AUTOINCREMENT,
  supplier_name TEXT(50) COLLATE NOCASE,
  supplier_address TEXT(255) COLLATE NOCASE,
  supplier_postcode TEXT(20) COLLATE NOCASE
);
CREATE TABLE version_info (
  entry_id INTEGER CONSTRAINT entry_id PRIMARY KEY AUTOINCREMENT,
  db_version TEXT(50) COLLATE NOCASE
);
INSERT INTO version_info (entry_id, db_version) VALUES (1, '1.1.2');
