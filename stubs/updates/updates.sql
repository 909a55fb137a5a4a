-- The vendor's updates database (read by Updater Form1 and support_utils through the SSH tunnel).
-- Each table holds one row; the program reads Rows(0) with no WHERE clause.
CREATE DATABASE IF NOT EXISTS updates;
USE updates;
CREATE TABLE IF NOT EXISTS dalvoria_updates (
  epos_version VARCHAR(20) NOT NULL,
  updater_version VARCHAR(20) NOT NULL,
  reg_version VARCHAR(20),
  epos_beta_version VARCHAR(20) NOT NULL,
  epos_beta_rev VARCHAR(20) NOT NULL,
  download_status INT NOT NULL DEFAULT 0,
  updater_bin LONGBLOB,
  dalvoria_bin LONGBLOB,
  epos_beta_bin LONGBLOB
);
CREATE TABLE IF NOT EXISTS dalvoria_aux_bins (
  file_update_bin LONGBLOB,
  start_net_share_bin LONGBLOB,
  stop_net_share_bin LONGBLOB,
  zip_dll_bin LONGBLOB,
  setacl_bin LONGBLOB,
  adodb_dll LONGBLOB,
  jro_dll LONGBLOB,
  iwsh_runtime_dll LONGBLOB,
  remote_support_bin LONGBLOB
);
CREATE USER IF NOT EXISTS 'updates_user'@'localhost' IDENTIFIED BY 'DB_PASSWORD_PLACEHOLDER';
CREATE USER IF NOT EXISTS 'updates_user'@'127.0.0.1' IDENTIFIED BY 'DB_PASSWORD_PLACEHOLDER';
GRANT SELECT ON updates.* TO 'updates_user'@'localhost';
GRANT SELECT ON updates.* TO 'updates_user'@'127.0.0.1';
