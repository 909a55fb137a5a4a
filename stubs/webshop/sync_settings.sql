-- Points the till's web sync (epos-db.mdb, table sync_settings, row 0) at the two web shop
-- databases on this machine (webshop.sql). Apply to an installed epos-db.mdb (a SQLite file) after
-- db_sync has migrated it, e.g. sqlite3 <install>/Database/epos-db.mdb < sync_settings.sql.
-- SSH stays off; set ssh_enable = 1 to go through the local sshd of service.sh (port 2222).
UPDATE sync_settings SET sync_enable = 1,
  server_url = '127.0.0.1', db_name = 'eeo_web1', table_name = 'products', primary_field = 'product_id',
  id_field = 'sku', level_field = 'quantity', price_field = 'price', user_name = 'eeo_web', user_password = 'eeo_web_pw',
  tax_inclusive = 1,
  server2_enable = 1, server_url_2 = '127.0.0.1', db_name_2 = 'eeo_web2', table_name_2 = 'products', primary_field_2 = 'product_id',
  id_field_2 = 'sku', level_field_2 = 'quantity', price_field_2 = 'price', user_name_2 = 'eeo_web', user_password_2 = 'eeo_web_pw',
  tax_inclusive_2 = 1,
  ssh_enable = 0, ssh_username = 'WEBSHOP_SSH', ssh_password = 'webshop_ssh_pw', ssh_port = 2222;
