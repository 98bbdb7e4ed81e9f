-- Session, parties and permissions.
CREATE TABLE entidad (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(150) NOT NULL DEFAULT '',
  apellido VARCHAR(150) NOT NULL DEFAULT '',
  razon_social VARCHAR(200) NOT NULL DEFAULT '',
  documento VARCHAR(30) NOT NULL DEFAULT '',
  telefono VARCHAR(60) NOT NULL DEFAULT '',
  celular VARCHAR(60) NOT NULL DEFAULT '',
  email VARCHAR(150) NOT NULL DEFAULT '',
  direccion VARCHAR(200) NOT NULL DEFAULT ''
);
CREATE TABLE usuario (
  id INT PRIMARY KEY,
  login VARCHAR(60) NOT NULL UNIQUE,
  clave CHAR(64) NOT NULL DEFAULT '',
  superusuario TINYINT NOT NULL DEFAULT 0,
  activo TINYINT NOT NULL DEFAULT 1
);
CREATE TABLE sucursal (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nro INT NOT NULL DEFAULT 0,
  nombre VARCHAR(100) NOT NULL DEFAULT '',
  entidad_id INT NOT NULL DEFAULT 0,
  activa TINYINT NOT NULL DEFAULT 1
);
CREATE TABLE cfg_configuracion (
  id INT AUTO_INCREMENT PRIMARY KEY,
  proyecto INT NOT NULL DEFAULT 0
);
-- Permissions and authorisations, by name; usuario_permiso gives one to a usuario.
CREATE TABLE permiso (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(200) NOT NULL UNIQUE,
  descripcion VARCHAR(500) NOT NULL DEFAULT '',
  tipo VARCHAR(30) NOT NULL DEFAULT 'PERMISO'
);
CREATE TABLE usuario_permiso (
  id INT AUTO_INCREMENT PRIMARY KEY,
  usuario_id INT NOT NULL,
  permiso_id INT NOT NULL,
  UNIQUE KEY (usuario_id, permiso_id)
);
