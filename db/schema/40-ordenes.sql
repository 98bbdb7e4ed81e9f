-- Service orders: the header, its state lines, jobs, materials, products, generic fornituras,
-- characteristics and the jobs/materials sent to workshops. anulado DATETIME 1900-01-01 = in force.
CREATE TABLE orden (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nro_orden VARCHAR(20) NOT NULL DEFAULT '',
  fecha_hora DATETIME NULL,
  fecha_compromiso DATETIME NULL,
  fecha_trabajo DATETIME NULL,
  observaciones TEXT NOT NULL DEFAULT '',
  observacion_proveedor TEXT NOT NULL DEFAULT '',
  cliente_id INT NOT NULL DEFAULT 0,
  cliente_sucursal_id INT NOT NULL DEFAULT 0,
  vehiculo_id INT NOT NULL DEFAULT 0,
  equipo_id INT NOT NULL DEFAULT 0,
  sucursal_id INT NOT NULL DEFAULT 0,
  usuario_id INT NOT NULL DEFAULT 0,
  proceso_id INT NOT NULL DEFAULT 0,
  recibo_id INT NOT NULL DEFAULT 0,
  caracteristica_estado INT NOT NULL DEFAULT 0,
  facturada TINYINT NOT NULL DEFAULT 0,
  anulado TINYINT NOT NULL DEFAULT 0,
  presupuesto TINYINT NOT NULL DEFAULT 0,
  adicionales TEXT NOT NULL DEFAULT '',
  KEY (nro_orden), KEY (cliente_id), KEY (sucursal_id), KEY (vehiculo_id)
);
CREATE TABLE orden_linea (
  id INT AUTO_INCREMENT PRIMARY KEY,
  orden_id INT NOT NULL DEFAULT 0,
  estado VARCHAR(40) NOT NULL DEFAULT '',
  fechahora DATETIME NULL,
  usuario_id INT NOT NULL DEFAULT 0,
  sucursal_id INT NOT NULL DEFAULT 0,
  sucursal_origen_id INT NOT NULL DEFAULT 0,
  proveedor_id INT NOT NULL DEFAULT 0,
  comunicacion_linea_id INT NOT NULL DEFAULT 0,
  nro_comprobante INT NOT NULL DEFAULT 0,
  recibida TINYINT NOT NULL DEFAULT 0,
  KEY (orden_id, fechahora), KEY (estado, sucursal_id)
);
CREATE TABLE orden_trabajo (
  id INT AUTO_INCREMENT PRIMARY KEY,
  orden_id INT NOT NULL DEFAULT 0,
  trabajo_precio_id INT NOT NULL DEFAULT 0,
  trabajo_modelo_id INT NOT NULL DEFAULT 0,
  precio_pactado DECIMAL(14,2) NOT NULL DEFAULT 0,
  costo_pactado DECIMAL(14,2) NOT NULL DEFAULT 0,
  bonificacion_cliente DECIMAL(14,2) NOT NULL DEFAULT 0,
  bonificacion_proveedor DECIMAL(14,2) NOT NULL DEFAULT 0,
  promocion_linea_cliente_id INT NOT NULL DEFAULT 0,
  promocion_linea_proveedor_id INT NOT NULL DEFAULT 0,
  presupuesto_linea_id INT NOT NULL DEFAULT 0,
  usuario_id INT NOT NULL DEFAULT 0,
  observacion TEXT NOT NULL DEFAULT '',
  anulado DATETIME NOT NULL DEFAULT '1900-01-01 00:00:00',
  adicionales TEXT NOT NULL DEFAULT '',
  KEY (orden_id), KEY (trabajo_precio_id)
);
CREATE TABLE orden_material (
  id INT AUTO_INCREMENT PRIMARY KEY,
  orden_id INT NOT NULL DEFAULT 0,
  material_id INT NOT NULL DEFAULT 0,
  promocion_linea_id INT NOT NULL DEFAULT 0,
  pertenece VARCHAR(30) NOT NULL DEFAULT '',
  cantidad DECIMAL(14,3) NOT NULL DEFAULT 0,
  importe DECIMAL(14,2) NOT NULL DEFAULT 0,
  bonificacion DECIMAL(14,2) NOT NULL DEFAULT 0,
  KEY (orden_id)
);
CREATE TABLE orden_producto_stk (
  id INT AUTO_INCREMENT PRIMARY KEY,
  orden_id INT NOT NULL DEFAULT 0,
  producto_stk_id INT NOT NULL DEFAULT 0,
  producto_id INT NOT NULL DEFAULT 0,
  deposito_id INT NOT NULL DEFAULT 0,
  presupuesto_linea_id INT NOT NULL DEFAULT 0,
  promocion_linea_id INT NOT NULL DEFAULT 0,
  tipo VARCHAR(30) NOT NULL DEFAULT '',
  descripcion VARCHAR(300) NOT NULL DEFAULT '',
  cantidad DECIMAL(14,3) NOT NULL DEFAULT 1,
  precio_pactado DECIMAL(14,2) NOT NULL DEFAULT 0,
  bonificacion DECIMAL(14,2) NOT NULL DEFAULT 0,
  anulado DATETIME NOT NULL DEFAULT '1900-01-01 00:00:00',
  adicionales TEXT NOT NULL DEFAULT '',
  KEY (orden_id), KEY (producto_stk_id)
);
CREATE TABLE orden_fornitura (
  id INT AUTO_INCREMENT PRIMARY KEY,
  orden_id INT NOT NULL DEFAULT 0,
  fornitura_id INT NOT NULL DEFAULT 0,
  promocion_linea_id INT NOT NULL DEFAULT 0,
  precio_pactado DECIMAL(14,2) NOT NULL DEFAULT 0,
  bonificacion DECIMAL(14,2) NOT NULL DEFAULT 0,
  KEY (orden_id)
);
CREATE TABLE orden_caracteristica (
  id INT AUTO_INCREMENT PRIMARY KEY,
  orden_id INT NOT NULL DEFAULT 0,
  caracteristica_id INT NOT NULL DEFAULT 0,
  usuario_inicio_id INT NOT NULL DEFAULT 0,
  inicio DATETIME NULL,
  observacion_inicio TEXT NOT NULL DEFAULT '',
  usuario_fin_id INT NOT NULL DEFAULT 0,
  fin DATETIME NOT NULL DEFAULT '1900-01-01 00:00:00',
  observacion_fin TEXT NOT NULL DEFAULT '',
  KEY (orden_id)
);
CREATE TABLE orden_extraordinaria (
  id INT AUTO_INCREMENT PRIMARY KEY,
  orden_linea_id INT NOT NULL DEFAULT 0,
  orden_trabajo_id INT NOT NULL DEFAULT 0,
  orden_material_id INT NOT NULL DEFAULT 0,
  KEY (orden_linea_id), KEY (orden_trabajo_id), KEY (orden_material_id)
);
-- Colours of the commitment warnings of the order lists.
INSERT INTO caracteristica (descripcion, tipo, color) VALUES ('VENCIDA CLIENTE', 'VENCIMIENTO ORDEN', 'Red'),
  ('VENCE CLIENTE', 'VENCIMIENTO ORDEN', 'Orange'), ('VENCIDA TALLER', 'VENCIMIENTO ORDEN', 'Red'),
  ('VENCE TALLER', 'VENCIMIENTO ORDEN', 'Orange');
-- Recorded states of equipment (equipo_estado_operacion.equipo_estado_id).
CREATE TABLE equipo_estado (
  id INT AUTO_INCREMENT PRIMARY KEY,
  equipo_id INT NOT NULL DEFAULT 0,
  fechahora DATETIME NULL,
  observaciones TEXT NOT NULL DEFAULT '',
  KEY (equipo_id)
);
-- No screen of this module keeps deposits or parameters: the start sucursal's order deposit, named by DEPOSITO ORDEN TRABAJO, so an order can be saved.
INSERT INTO deposito (nro_deposito, nombre, sucursal_id) VALUES (0, 'Órdenes', 1);
INSERT INTO parametro (nombre, valor, sucursal_id) VALUES ('DEPOSITO ORDEN TRABAJO', LAST_INSERT_ID(), 1);
