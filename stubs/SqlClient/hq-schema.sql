-- Head-office catalog EE_MS_<network_id> (stand-in for the MS SQL server, see SqlConnection.vb):
-- load into $HQ_SQL_DIR/EE_MS_<network_id>.db with sqlite3. The Satellite<site>* tables are for
-- site 1 (hq_settings.site_id default); for another site replace "Satellite1" by "Satellite<site>".
-- Satellite<site>* tables carry the till's own columns (by name) so that the upload's bulk copy
-- and the type 0/3/4 updates find them; extra server columns are harmless.

CREATE TABLE SatelliteUpdates (UpdateID integer PRIMARY KEY, SatelliteID int NOT NULL, UpdateType int NOT NULL, RecordID nvarchar(50));

CREATE TABLE SatelliteInfo (SatelliteID int PRIMARY KEY, SatelliteUploadRequest bit NOT NULL DEFAULT 0, UploadInProgress bit NOT NULL DEFAULT 0,
  SatelliteBusinessName nvarchar(100), SatelliteAddress nvarchar(255), SatelliteCustomFieldName1 nvarchar(50), SatelliteCustomFieldName2 nvarchar(50),
  SatelliteCustomFieldName3 nvarchar(50), SatelliteCustomFieldSize1 nvarchar(10), SatelliteCustomFieldSize2 nvarchar(10), SatelliteCustomFieldSize3 nvarchar(10),
  SatelliteEmail nvarchar(100), SatelliteWebsite nvarchar(100), SatelliteDefaultTaxRate nvarchar(10), SatelliteTaxNumber nvarchar(50),
  SatelliteTaxInclusive nvarchar(10), SatelliteCustomPayName1 nvarchar(30), SatelliteUploadStamp datetime, LastTransactionID int NULL);

INSERT INTO SatelliteInfo (SatelliteID, SatelliteUploadRequest, UploadInProgress) VALUES (1, 0, 0);

CREATE TABLE Satellite1Stock (item_id nvarchar(50), item_description nvarchar(100), item_retail money, item_cost_incvat money, item_tax_rate real,
  item_stock_level real, item_reorder real, item_high_level real, item_supplier int, item_supplier_code nvarchar(50), item_box_code nvarchar(50),
  item_box_quantity real, item_box_cost money, item_promo_type smallint, item_promo_discount real, item_promo_quantity real, item_promo_group smallint,
  item_udkey nvarchar(255), item_ud_index smallint, item_barcode nvarchar(50), item_department smallint, price_half money, price_double money,
  max_units_per_sale real, track_level bit, required_age smallint, refund_auth bit, text_note bit, storage_level real);

CREATE TABLE Satellite1UDSettings (ud_set_id smallint, ud_set_name nvarchar(40), name_1 nvarchar(40), name_2 nvarchar(40), name_3 nvarchar(40),
  name_4 nvarchar(40), name_5 nvarchar(40), name_6 nvarchar(40), name_7 nvarchar(40), name_8 nvarchar(40), name_9 nvarchar(40), name_10 nvarchar(40),
  name_11 nvarchar(40), name_12 nvarchar(40), name_13 nvarchar(40), name_14 nvarchar(40), name_15 nvarchar(40), name_16 nvarchar(40),
  name_17 nvarchar(40), name_18 nvarchar(40), name_19 nvarchar(40), name_20 nvarchar(40));

CREATE TABLE Satellite1Customers (customer_id int, customer_acc_number int, customer_surname nvarchar(50), customer_first_name nvarchar(50),
  customer_business_name nvarchar(50), customer_address nvarchar(255), customer_telephone nvarchar(50), customer_mobile nvarchar(50),
  customer_email nvarchar(50), customer_comments nvarchar(4000), customer_business bit, customer_credit_limit money, customer_invoice_prefix nvarchar(10),
  customer_blocked bit, customer_discount real, customer_discount_break money, charge_type smallint, customer_terms nvarchar(4000));

CREATE TABLE Satellite1Accounts (transaction_id int, transaction_value money, transaction_time datetime, transaction_type nvarchar(20),
  transaction_items nvarchar(4000), customer_acc_number int, customer_balance money, invoice_number int, transaction_discount real,
  transaction_charge real, transaction_text nvarchar(255), transaction_discount_value money, transaction_charge_value money,
  transaction_payment_type nvarchar(100), transaction_vat_value money, transaction_pos_id int);

CREATE TABLE Satellite1Suppliers (supplier_id int, supplier_name nvarchar(50), supplier_address nvarchar(255), supplier_postcode nvarchar(20),
  supplier_telephone nvarchar(50), supplier_fax nvarchar(50), supplier_notes nvarchar(4000), supplier_email nvarchar(50), supplier_contact nvarchar(50),
  supplier_website nvarchar(50), supplier_ref nvarchar(50), supplier_orders_email nvarchar(80), supplier_orders_template nvarchar(100),
  supplier_terms nvarchar(4000));

CREATE TABLE Satellite1Departments (department_id int, department_name nvarchar(50));

CREATE TABLE Satellite1Users (user_id int, user_name nvarchar(50), user_password nvarchar(50), user_display_name nvarchar(50), user_level smallint,
  part_save_xml nvarchar(4000), login_terminal_id smallint, user_allow_accounts bit, user_allow_reports bit);

CREATE TABLE Satellite1Transactions (transaction_id int, transaction_time datetime, transaction_station smallint, transaction_user nvarchar(50),
  transaction_customer int, transaction_vat money, transaction_nonvat money, transaction_vat_value money, transaction_charge real,
  transaction_charge_value money, transaction_discount real, transaction_discount_value money, transaction_items nvarchar(4000),
  transaction_payment_type nvarchar(100), transaction_cost money, transaction_profit money, transaction_custom_1 nvarchar(255),
  transaction_custom_2 nvarchar(255), transaction_custom_3 nvarchar(255));
