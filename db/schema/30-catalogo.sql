-- Catalogue of jobs and their prices, price lists, quotes, invoices and accounting.
CREATE TABLE rubro (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(150) NOT NULL DEFAULT '',
  rubro_padre_id INT NOT NULL DEFAULT 0
);
CREATE TABLE trabajo_categoria (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(150) NOT NULL DEFAULT '',
  descripcion VARCHAR(500) NOT NULL DEFAULT '',
  trabajo_categoria_id INT NOT NULL DEFAULT 0,
  baja TINYINT NOT NULL DEFAULT 0
);
CREATE TABLE trabajo (
  id INT AUTO_INCREMENT PRIMARY KEY,
  trabajo VARCHAR(200) NOT NULL DEFAULT '',
  rubro_id INT NOT NULL DEFAULT 0,
  trabajo_categoria_id INT NOT NULL DEFAULT 0,
  KEY (rubro_id)
);
-- One variation of a job in one price list; trabajo_precio_base_id links the copies of one
-- variation across lists; baja 1900-01-01 = active.
CREATE TABLE trabajo_precio (
  id INT AUTO_INCREMENT PRIMARY KEY,
  trabajo_id INT NOT NULL DEFAULT 0,
  lista_precio_id INT NOT NULL DEFAULT 0,
  trabajo_precio_base_id INT NOT NULL DEFAULT 0,
  nro_trabajo VARCHAR(60) NOT NULL DEFAULT '',
  observacion VARCHAR(300) NOT NULL DEFAULT '',
  marca VARCHAR(200) NOT NULL DEFAULT '',
  moneda_id INT NOT NULL DEFAULT 1,
  costo DECIMAL(18,4) NOT NULL DEFAULT 0,
  utilidad DECIMAL(18,4) NOT NULL DEFAULT 0,
  precio_vta DECIMAL(18,4) NOT NULL DEFAULT 0,
  es_precio_calculado TINYINT NOT NULL DEFAULT 1,
  cuenta_id INT NOT NULL DEFAULT 0,
  caracteristica_id INT NOT NULL DEFAULT 0,
  baja DATETIME NOT NULL DEFAULT '1900-01-01 00:00:00',
  KEY (trabajo_id), KEY (lista_precio_id)
);
CREATE TABLE fornitura (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(200) NOT NULL DEFAULT '',
  costo DECIMAL(18,4) NOT NULL DEFAULT 0,
  precio DECIMAL(18,4) NOT NULL DEFAULT 0
);
CREATE TABLE trabajo_fornitura (
  id INT AUTO_INCREMENT PRIMARY KEY,
  trabajo_precio_id INT NOT NULL DEFAULT 0,
  fornitura_id INT NOT NULL DEFAULT 0
);
CREATE TABLE modelo (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(150) NOT NULL DEFAULT ''
);
CREATE TABLE trabajo_modelo (
  id INT AUTO_INCREMENT PRIMARY KEY,
  modelo_id INT NOT NULL DEFAULT 0,
  trabajo_precio_id INT NOT NULL DEFAULT 0
);
CREATE TABLE moneda (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(60) NOT NULL DEFAULT '',
  simbolo VARCHAR(10) NOT NULL DEFAULT '',
  cotizacion DECIMAL(18,6) NOT NULL DEFAULT 1
);
CREATE TABLE material (
  id INT AUTO_INCREMENT PRIMARY KEY,
  material VARCHAR(200) NOT NULL DEFAULT '',
  tipo VARCHAR(60) NOT NULL DEFAULT '',
  aplica_a VARCHAR(200) NOT NULL DEFAULT '',
  moneda_id INT NOT NULL DEFAULT 1,
  precio DECIMAL(18,4) NOT NULL DEFAULT 0,
  cuenta_ingreso_id INT NOT NULL DEFAULT 0
);
-- The factor applied to a material's price from a quantity on.
CREATE TABLE material_utilidad (
  id INT AUTO_INCREMENT PRIMARY KEY,
  material_id INT NOT NULL DEFAULT 0,
  cantidad_desde DECIMAL(18,4) NOT NULL DEFAULT 0,
  utilidad DECIMAL(18,4) NOT NULL DEFAULT 0
);
CREATE TABLE lista_precio (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL DEFAULT '',
  lista_precio_depende_id INT NOT NULL DEFAULT 0,
  porcentaje DECIMAL(18,4) NOT NULL DEFAULT 0,
  requiere_autorizacion TINYINT NOT NULL DEFAULT 0,
  baja DATETIME NOT NULL DEFAULT '1900-01-01 00:00:00'
);
CREATE TABLE promocion (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(200) NOT NULL DEFAULT '',
  tipo VARCHAR(60) NOT NULL DEFAULT '',
  aplica_a VARCHAR(60) NOT NULL DEFAULT '',
  desde DATETIME NULL,
  hasta DATETIME NULL,
  activa TINYINT NOT NULL DEFAULT 1
);
CREATE TABLE promocion_linea (
  id INT AUTO_INCREMENT PRIMARY KEY,
  promocion_id INT NOT NULL DEFAULT 0,
  descripcion VARCHAR(200) NOT NULL DEFAULT '',
  tipo VARCHAR(30) NOT NULL DEFAULT 'PORCENTAJE',
  descuento DECIMAL(18,4) NOT NULL DEFAULT 0
);
CREATE TABLE presupuesto (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nro_presupuesto INT NOT NULL DEFAULT 0,
  fechahora DATETIME NULL,
  sucursal_id INT NOT NULL DEFAULT 0,
  usuario_id INT NOT NULL DEFAULT 0,
  entidad_id INT NOT NULL DEFAULT 0,
  cliente_sucursal_id INT NOT NULL DEFAULT 0,
  equipo_id INT NOT NULL DEFAULT 0,
  vehiculo_id INT NOT NULL DEFAULT 0,
  lista_precio_id INT NOT NULL DEFAULT 0,
  punto_venta_id INT NOT NULL DEFAULT 0,
  comunicacion_linea_id INT NOT NULL DEFAULT 0,
  condicion_venta VARCHAR(100) NOT NULL DEFAULT '',
  forma_pago VARCHAR(100) NOT NULL DEFAULT '',
  vencimiento DATETIME NULL,
  observaciones VARCHAR(1000) NOT NULL DEFAULT '',
  anulado TINYINT NOT NULL DEFAULT 0
);
CREATE TABLE presupuesto_linea (
  id INT AUTO_INCREMENT PRIMARY KEY,
  presupuesto_id INT NOT NULL DEFAULT 0,
  trabajo_precio_id INT NOT NULL DEFAULT 0,
  producto_id INT NOT NULL DEFAULT 0,
  promocion_linea_id INT NOT NULL DEFAULT 0,
  descripcion VARCHAR(300) NOT NULL DEFAULT '',
  cantidad DECIMAL(18,4) NOT NULL DEFAULT 0,
  precio DECIMAL(18,4) NOT NULL DEFAULT 0,
  descuento DECIMAL(18,4) NOT NULL DEFAULT 0,
  moneda_id INT NOT NULL DEFAULT 1,
  KEY (presupuesto_id)
);
-- fin 1900-01-01 = situation still open.
CREATE TABLE presupuesto_caracteristica (
  id INT AUTO_INCREMENT PRIMARY KEY,
  presupuesto_id INT NOT NULL DEFAULT 0,
  caracteristica_id INT NOT NULL DEFAULT 0,
  inicio DATETIME NULL,
  fin DATETIME NOT NULL DEFAULT '1900-01-01 00:00:00',
  usuario_inicio_id INT NOT NULL DEFAULT 0,
  usuario_fin_id INT NOT NULL DEFAULT 0,
  observacion_inicio VARCHAR(1000) NOT NULL DEFAULT '',
  observacion_fin VARCHAR(1000) NOT NULL DEFAULT ''
);
CREATE TABLE punto_venta (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nro INT NOT NULL DEFAULT 0,
  comprobante_presupuesto VARCHAR(100) NOT NULL DEFAULT ''
);
-- A client's procedure grouping quotes, and the quotes in it.
CREATE TABLE tramite (
  id INT AUTO_INCREMENT PRIMARY KEY,
  cliente_id INT NOT NULL DEFAULT 0,
  descripcion VARCHAR(300) NOT NULL DEFAULT '',
  confirmado TINYINT NOT NULL DEFAULT 0
);
CREATE TABLE tramite_linea (
  id INT AUTO_INCREMENT PRIMARY KEY,
  tramite_id INT NOT NULL DEFAULT 0,
  presupuesto_id INT NOT NULL DEFAULT 0
);
-- A vehicle's recorded state and the quotes made with it.
CREATE TABLE vehiculo_estado (
  id INT AUTO_INCREMENT PRIMARY KEY,
  vehiculo_id INT NOT NULL DEFAULT 0,
  fecha_hora DATETIME NULL,
  observaciones VARCHAR(1000) NOT NULL DEFAULT ''
);
CREATE TABLE vehiculo_estado_presupuesto (
  id INT AUTO_INCREMENT PRIMARY KEY,
  vehiculo_estado_id INT NOT NULL DEFAULT 0,
  presupuesto_id INT NOT NULL DEFAULT 0
);
CREATE TABLE proceso (
  id INT AUTO_INCREMENT PRIMARY KEY,
  tipo VARCHAR(60) NOT NULL DEFAULT '',
  nro VARCHAR(60) NOT NULL DEFAULT '',
  fechahora DATETIME NULL,
  fecha_operacion DATETIME NULL,
  usuario_id INT NOT NULL DEFAULT 0,
  sucursal_id INT NOT NULL DEFAULT 0
);
CREATE TABLE factura (
  id INT AUTO_INCREMENT PRIMARY KEY,
  tipo_factura VARCHAR(30) NOT NULL DEFAULT 'VENTA',
  nro_factura VARCHAR(30) NOT NULL DEFAULT '',
  entidad_id INT NOT NULL DEFAULT 0,
  proceso_id INT NOT NULL DEFAULT 0,
  anulado TINYINT NOT NULL DEFAULT 0
);
CREATE TABLE factura_linea (
  id INT AUTO_INCREMENT PRIMARY KEY,
  factura_id INT NOT NULL DEFAULT 0,
  producto_stk_id INT NOT NULL DEFAULT 0,
  descripcion VARCHAR(300) NOT NULL DEFAULT '',
  cantidad DECIMAL(18,4) NOT NULL DEFAULT 0,
  precio DECIMAL(18,4) NOT NULL DEFAULT 0
);
-- Which order line (orden_trabajo or orden_material) an invoice line bills.
CREATE TABLE factura_linea_orden (
  id INT AUTO_INCREMENT PRIMARY KEY,
  factura_linea_id INT NOT NULL DEFAULT 0,
  orden_id INT NOT NULL DEFAULT 0,
  orden_trabajo_id INT NOT NULL DEFAULT 0,
  orden_material_id INT NOT NULL DEFAULT 0
);
CREATE TABLE cuenta (
  id INT AUTO_INCREMENT PRIMARY KEY,
  codigo VARCHAR(30) NOT NULL DEFAULT '',
  descripcion VARCHAR(200) NOT NULL DEFAULT ''
);
CREATE TABLE libro_diario (
  id INT AUTO_INCREMENT PRIMARY KEY,
  cuenta_id INT NOT NULL DEFAULT 0,
  debe DECIMAL(18,4) NOT NULL DEFAULT 0,
  haber DECIMAL(18,4) NOT NULL DEFAULT 0,
  proceso_id INT NOT NULL DEFAULT 0,
  sucursal_id INT NOT NULL DEFAULT 0,
  entidad_id INT NOT NULL DEFAULT 0,
  moneda_id INT NOT NULL DEFAULT 1,
  vencimiento DATETIME NULL,
  conciliado TINYINT NOT NULL DEFAULT 0
);
INSERT INTO moneda (id, nombre, simbolo, cotizacion) VALUES (1, 'PESO', '$', 1), (2, 'DOLAR', 'U$S', 1);
INSERT INTO lista_precio (id, nombre) VALUES (1, 'GENERAL');
-- The marks a job variation may carry (FrmTrabajoPrecio; the order rules read them).
INSERT INTO caracteristica (descripcion, tipo, activa) VALUES ('REEMPLAZARSE', 'TRABAJO.MARCA', 1), ('PRECIO MODIFICABLE', 'TRABAJO.MARCA', 1);
-- The accounts the workshop entries post to (ClsServicios.ContableOrdenTaller).
INSERT INTO cuenta (id, codigo, descripcion) VALUES (21100001, '2.1.1.00001', 'PROVEEDORES'), (62100001, '6.2.1.00001', 'INSUMOS'), (62100002, '6.2.1.00002', 'GASTO TALLER');
-- The default price list is the start list GENERAL: saving a new job variation needs its row there.
INSERT INTO parametro (nombre, valor, descripcion, sucursal_id, acceso, grupo) VALUES ('LISTA PRECIO DEFECTO', '1', 'Identificador de la lista de precios que se propone por defecto.', 0, 0, 'VENTA');
