-- Stand-in for the vendor's server that Plugins.PluginConexiones writes to: the database, its
-- table and the user and password that the code names, on this machine.
CREATE DATABASE IF NOT EXISTS base_remota;
CREATE TABLE IF NOT EXISTS base_remota.plugins_conexiones (
  Plugin smallint NOT NULL DEFAULT 0,
  Licencia integer NOT NULL DEFAULT 0,
  Ruta varchar(100) DEFAULT '',
  BaseDeDatos varchar(64) DEFAULT '',
  Usuario varchar(80) DEFAULT '',
  Password varchar(80) DEFAULT '',
  Puerto smallint DEFAULT 0,
  PRIMARY KEY (Plugin, Licencia)
) ENGINE=InnoDB;
CREATE USER IF NOT EXISTS 'usuario_plugins'@'%' IDENTIFIED BY '<PASSWORD>';
GRANT SELECT, INSERT, UPDATE ON base_remota.* TO 'usuario_plugins'@'%';
