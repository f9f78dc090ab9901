-- Stand-in for the databases of the host program, which this plug-in reads but does not create:
-- datos1 with the columns that frmConsulta, frmBusqueda and Búsquedas read and write, and
-- generalpuntozero with the licence tables, left empty: the licence check refuses.
CREATE DATABASE IF NOT EXISTS datos1;
USE datos1;
CREATE TABLE IF NOT EXISTS clientes (
  Id integer unsigned NOT NULL AUTO_INCREMENT,
  Clave varchar(15) NOT NULL DEFAULT '',
  Nombre varchar(100) DEFAULT '',
  FechaNacimiento date DEFAULT '0000-00-00',
  Genero char(1) DEFAULT '',
  EstadoCivil char(1) DEFAULT '',
  FechaRegistro date DEFAULT '0000-00-00',
  FechaCambios date DEFAULT '0000-00-00',
  NoGluten tinyint DEFAULT 0,
  NoCarne tinyint DEFAULT 0,
  NoAzucar tinyint DEFAULT 0,
  NoLacteos tinyint DEFAULT 0,
  NoSal tinyint DEFAULT 0,
  NoHarinas tinyint DEFAULT 0,
  Cardiacos tinyint DEFAULT 0,
  Renales tinyint DEFAULT 0,
  Diabetes tinyint DEFAULT 0,
  Hipertension tinyint DEFAULT 0,
  Celiaco tinyint DEFAULT 0,
  PRIMARY KEY (Id),
  KEY (Clave),
  KEY (Nombre)
) ENGINE=InnoDB;
CREATE TABLE IF NOT EXISTS textosclientes (
  Clave varchar(15) NOT NULL DEFAULT '',
  Notas text,
  PRIMARY KEY (Clave)
) ENGINE=InnoDB;
CREATE TABLE IF NOT EXISTS productos (
  Id integer unsigned NOT NULL AUTO_INCREMENT,
  Clave varchar(15) NOT NULL DEFAULT '',
  Descrip varchar(60) DEFAULT '',
  Existencia float DEFAULT 0,
  Precio1 decimal(12,2) DEFAULT 0,
  PRIMARY KEY (Id),
  KEY (Clave),
  KEY (Descrip)
) ENGINE=InnoDB;

CREATE DATABASE IF NOT EXISTS generalpuntozero;
USE generalpuntozero;
CREATE TABLE IF NOT EXISTS paneldecontrol (
  Dato varchar(20) NOT NULL DEFAULT '',
  Agregado blob,
  PRIMARY KEY (Dato)
) ENGINE=InnoDB;
CREATE TABLE IF NOT EXISTS configuracion (
  Dato varchar(20) NOT NULL DEFAULT '',
  Agregado blob,
  PRIMARY KEY (Dato)
) ENGINE=InnoDB;
