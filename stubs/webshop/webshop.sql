-- The two web shop databases the till keeps stock levels in step with (WebSync, MySQL over ODBC),
-- on the local MariaDB. The table shape is what the sync_settings row names: table products,
-- primary_field product_id, id_field sku (the till's item_id), level_field quantity,
-- price_field price (see sync_settings.sql). Reloading empties both tables.
CREATE DATABASE IF NOT EXISTS eeo_web1;
CREATE DATABASE IF NOT EXISTS eeo_web2;
CREATE TABLE IF NOT EXISTS eeo_web1.products (product_id INT PRIMARY KEY AUTO_INCREMENT, sku VARCHAR(50) NOT NULL UNIQUE,
  quantity INT NOT NULL DEFAULT 0, price DECIMAL(10,3));
CREATE TABLE IF NOT EXISTS eeo_web2.products (product_id INT PRIMARY KEY AUTO_INCREMENT, sku VARCHAR(50) NOT NULL UNIQUE,
  quantity INT NOT NULL DEFAULT 0, price DECIMAL(10,3));
TRUNCATE TABLE eeo_web1.products;
TRUNCATE TABLE eeo_web2.products;
CREATE USER IF NOT EXISTS 'eeo_web'@'localhost' IDENTIFIED BY 'eeo_web_pw';
CREATE USER IF NOT EXISTS 'eeo_web'@'127.0.0.1' IDENTIFIED BY 'eeo_web_pw';
GRANT SELECT, INSERT, UPDATE, DELETE ON eeo_web1.* TO 'eeo_web'@'localhost';
GRANT SELECT, INSERT, UPDATE, DELETE ON eeo_web1.* TO 'eeo_web'@'127.0.0.1';
GRANT SELECT, INSERT, UPDATE, DELETE ON eeo_web2.* TO 'eeo_web'@'localhost';
GRANT SELECT, INSERT, UPDATE, DELETE ON eeo_web2.* TO 'eeo_web'@'127.0.0.1';
FLUSH PRIVILEGES;
