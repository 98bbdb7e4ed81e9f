-- Parties (clients, suppliers, vehicles, equipment) and stock (deposits, products, units, movements).
CREATE TABLE telefono (
  id INT AUTO_INCREMENT PRIMARY KEY,
  entidad_id INT NOT NULL DEFAULT 0,
  cod_area VARCHAR(10) NOT NULL DEFAULT '',
  numero VARCHAR(30) NOT NULL DEFAULT '',
  predeterminado TINYINT NOT NULL DEFAULT 0,
  KEY (entidad_id)
);
CREATE TABLE entidad_caracteristica (
  id INT AUTO_INCREMENT PRIMARY KEY,
  entidad_id INT NOT NULL DEFAULT 0,
  caracteristica_id INT NOT NULL DEFAULT 0,
  valor VARCHAR(200) NOT NULL DEFAULT '',
  KEY (entidad_id)
);
-- cliente and proveedor extend the entidad row of the same id.
CREATE TABLE cliente (
  id INT PRIMARY KEY,
  lista_precio_id INT NOT NULL DEFAULT 0,
  alta DATETIME NULL
);
CREATE TABLE cliente_sucursal (
  id INT AUTO_INCREMENT PRIMARY KEY,
  cliente_id INT NOT NULL DEFAULT 0,
  nombre VARCHAR(150) NOT NULL DEFAULT '',
  direccion VARCHAR(200) NOT NULL DEFAULT '',
  KEY (cliente_id)
);
CREATE TABLE proveedor (
  id INT PRIMARY KEY,
  fnombre VARCHAR(150) NOT NULL DEFAULT ''
);
CREATE TABLE vehiculo (
  id INT AUTO_INCREMENT PRIMARY KEY,
  chapa VARCHAR(20) NOT NULL DEFAULT '',
  modelo_id INT NOT NULL DEFAULT 0,
  anio INT NOT NULL DEFAULT 0,
  color VARCHAR(40) NOT NULL DEFAULT ''
);
CREATE TABLE cliente_vehiculo (
  id INT AUTO_INCREMENT PRIMARY KEY,
  cliente_id INT NOT NULL DEFAULT 0,
  vehiculo_id INT NOT NULL DEFAULT 0,
  alta DATETIME NULL,
  KEY (vehiculo_id)
);
CREATE TABLE equipo (
  id INT AUTO_INCREMENT PRIMARY KEY,
  codigo VARCHAR(60) NOT NULL DEFAULT '',
  modelo_id INT NOT NULL DEFAULT 0,
  descripcion VARCHAR(200) NOT NULL DEFAULT ''
);
CREATE TABLE cliente_equipo (
  id INT AUTO_INCREMENT PRIMARY KEY,
  cliente_id INT NOT NULL DEFAULT 0,
  equipo_id INT NOT NULL DEFAULT 0,
  alta DATETIME NULL,
  KEY (equipo_id)
);
CREATE TABLE equipo_estado_operacion (
  id INT AUTO_INCREMENT PRIMARY KEY,
  equipo_estado_id INT NOT NULL DEFAULT 0,
  presupuesto_id INT NOT NULL DEFAULT 0,
  orden_id INT NOT NULL DEFAULT 0,
  fecha_hora DATETIME NULL,
  KEY (presupuesto_id)
);
-- Stock.
CREATE TABLE sector (
  id INT AUTO_INCREMENT PRIMARY KEY,
  sucursal_id INT NOT NULL DEFAULT 0,
  descripcion VARCHAR(100) NOT NULL DEFAULT '',
  tipo VARCHAR(30) NOT NULL DEFAULT ''
);
CREATE TABLE deposito (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nro_deposito INT NOT NULL DEFAULT 0,
  nombre VARCHAR(100) NOT NULL DEFAULT '',
  sucursal_id INT NOT NULL DEFAULT 0,
  sector_id INT NOT NULL DEFAULT 0,
  activo TINYINT NOT NULL DEFAULT 1
);
-- The deposits that belong to an entidad (a workshop's deposits, a client's own).
CREATE TABLE deposito_entidad (
  id INT AUTO_INCREMENT PRIMARY KEY,
  deposito_id INT NOT NULL DEFAULT 0,
  entidad_id INT NOT NULL DEFAULT 0,
  proveedor TINYINT NOT NULL DEFAULT 0,
  activo TINYINT NOT NULL DEFAULT 1,
  KEY (entidad_id)
);
CREATE TABLE producto (
  id INT AUTO_INCREMENT PRIMARY KEY,
  cod_bar VARCHAR(60) NOT NULL DEFAULT '',
  descripcion VARCHAR(250) NOT NULL DEFAULT '',
  detalles VARCHAR(500) NOT NULL DEFAULT '',
  marca VARCHAR(100) NOT NULL DEFAULT '',
  rubro_id INT NOT NULL DEFAULT 0,
  producto_codigo_id INT NOT NULL DEFAULT 0,
  tipo VARCHAR(30) NOT NULL DEFAULT 'PRODUCTO',
  es_producto_stk TINYINT NOT NULL DEFAULT 0,
  externo TINYINT NOT NULL DEFAULT 0,
  costo DECIMAL(18,4) NOT NULL DEFAULT 0,
  moneda_id INT NOT NULL DEFAULT 0,
  precio_vta DECIMAL(18,4) NOT NULL DEFAULT 0,
  activo TINYINT NOT NULL DEFAULT 1,
  KEY (cod_bar)
);
CREATE TABLE producto_codigo (
  id INT AUTO_INCREMENT PRIMARY KEY,
  codigo VARCHAR(60) NOT NULL DEFAULT '',
  es_repuesto TINYINT NOT NULL DEFAULT 0
);
-- A product's sale price in a price list (where none, the product's precio_vta).
CREATE TABLE lista_precio_producto (
  id INT AUTO_INCREMENT PRIMARY KEY,
  lista_precio_id INT NOT NULL DEFAULT 0,
  producto_id INT NOT NULL DEFAULT 0,
  precio DECIMAL(18,4) NOT NULL DEFAULT 0,
  UNIQUE KEY (lista_precio_id, producto_id)
);
-- One unit of a product (a serial-numbered item, a client's own device).
CREATE TABLE producto_stk (
  id INT AUTO_INCREMENT PRIMARY KEY,
  producto_id INT NOT NULL DEFAULT 0,
  nro_serie VARCHAR(100) NOT NULL DEFAULT '',
  observaciones VARCHAR(500) NOT NULL DEFAULT '',
  alta DATETIME NULL,
  KEY (producto_id)
);
-- Quantities of a product without units, per deposit.
CREATE TABLE producto_cantidad (
  id INT AUTO_INCREMENT PRIMARY KEY,
  producto_id INT NOT NULL DEFAULT 0,
  deposito_id INT NOT NULL DEFAULT 0,
  cantidad DECIMAL(18,4) NOT NULL DEFAULT 0,
  UNIQUE KEY (producto_id, deposito_id)
);
CREATE TABLE movimiento_estado (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL,
  efecto VARCHAR(20) NOT NULL DEFAULT '',
  UNIQUE KEY (nombre, efecto)
);
-- Each movement puts a unit into (INGRESO) or takes it out of (EGRESO) a deposit; the last one by
-- fechahora (then id) tells where the unit is.
CREATE TABLE movimiento (
  id INT AUTO_INCREMENT PRIMARY KEY,
  producto_stk_id INT NOT NULL DEFAULT 0,
  movimiento_estado_id INT NOT NULL DEFAULT 0,
  deposito_id INT NOT NULL DEFAULT 0,
  usuario_id INT NOT NULL DEFAULT 0,
  orden_linea_id INT NOT NULL DEFAULT 0,
  factura_id INT NOT NULL DEFAULT 0,
  propio TINYINT NOT NULL DEFAULT 0,
  fechahora DATETIME NULL,
  KEY (producto_stk_id, fechahora)
);
CREATE TABLE propiedad (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(150) NOT NULL DEFAULT '',
  pertenece VARCHAR(100) NOT NULL DEFAULT '',
  rubro_id INT NOT NULL DEFAULT 0,
  orden INT NOT NULL DEFAULT 0
);
CREATE TABLE propiedad_valor (
  id INT AUTO_INCREMENT PRIMARY KEY,
  propiedad_id INT NOT NULL DEFAULT 0,
  valor VARCHAR(250) NOT NULL DEFAULT '',
  KEY (propiedad_id)
);
CREATE TABLE propiedad_producto (
  id INT AUTO_INCREMENT PRIMARY KEY,
  producto_id INT NOT NULL DEFAULT 0,
  propiedad_id INT NOT NULL DEFAULT 0,
  propiedad_valor_id INT NOT NULL DEFAULT 0,
  valor VARCHAR(250) NOT NULL DEFAULT '',
  KEY (producto_id)
);
-- A unit's property values over time: the rows of its latest fecha_hora per property are current.
CREATE TABLE propiedad_producto_stk (
  id INT AUTO_INCREMENT PRIMARY KEY,
  producto_stk_id INT NOT NULL DEFAULT 0,
  propiedad_id INT NOT NULL DEFAULT 0,
  propiedad_valor_id INT NOT NULL DEFAULT 0,
  valor VARCHAR(250) NOT NULL DEFAULT '',
  observaciones VARCHAR(500) NOT NULL DEFAULT '',
  fecha_hora DATETIME NULL,
  KEY (producto_stk_id, propiedad_id, fecha_hora)
);
CREATE TABLE inventario_deposito (
  id INT AUTO_INCREMENT PRIMARY KEY,
  deposito_id INT NOT NULL DEFAULT 0,
  usuario_id INT NOT NULL DEFAULT 0,
  fecha_hora DATETIME NULL,
  observaciones VARCHAR(500) NOT NULL DEFAULT ''
);
CREATE TABLE inventario_deposito_producto (
  id INT AUTO_INCREMENT PRIMARY KEY,
  inventario_deposito_id INT NOT NULL DEFAULT 0,
  deposito_id INT NOT NULL DEFAULT 0,
  producto_id INT NOT NULL DEFAULT 0,
  producto_stk_id INT NOT NULL DEFAULT 0,
  orden_id INT NOT NULL DEFAULT 0,
  fisico DECIMAL(18,4) NOT NULL DEFAULT 0,
  sistema DECIMAL(18,4) NOT NULL DEFAULT 0,
  posicion INT NOT NULL DEFAULT 0,
  KEY (inventario_deposito_id)
);
INSERT INTO movimiento_estado (nombre, efecto) VALUES ('INGRESO', 'INGRESO'), ('EGRESO', 'EGRESO'),
  ('INGRESO ORDEN', 'INGRESO'), ('EGRESO ORDEN', 'EGRESO'), ('REUBICADO INGRESO', 'INGRESO'),
  ('REUBICADO EGRESO', 'EGRESO'), ('EGRESO POR PRESTAMO', 'EGRESO');
