-- Stock and sales (modStock, modVentas): inventories of deposits, their differences, and the
-- movements of products kept by quantity.
CREATE TABLE inventario (
  id INT AUTO_INCREMENT PRIMARY KEY,
  fechahora DATETIME NULL,
  usuario_id INT NOT NULL DEFAULT 0,
  pertenece VARCHAR(30) NOT NULL DEFAULT '',
  grupo VARCHAR(60) NOT NULL DEFAULT '',
  observaciones VARCHAR(500) NOT NULL DEFAULT ''
);
CREATE TABLE inventario_diferencia (
  id INT AUTO_INCREMENT PRIMARY KEY,
  inventario_deposito_id INT NOT NULL DEFAULT 0,
  tipo VARCHAR(60) NOT NULL DEFAULT '',
  producto_id INT NOT NULL DEFAULT 0,
  orden_id INT NOT NULL DEFAULT 0,
  deposito_id INT NOT NULL DEFAULT 0,
  sistema DECIMAL(14,2) NOT NULL DEFAULT 0,
  fisico DECIMAL(14,2) NOT NULL DEFAULT 0,
  situacion VARCHAR(1000) NOT NULL DEFAULT '',
  usuario_situacion_id INT NOT NULL DEFAULT 0,
  fecha_situacion DATETIME NULL,
  solucion VARCHAR(1000) NOT NULL DEFAULT '',
  usuario_solucion_id INT NOT NULL DEFAULT 0,
  fecha_solucion DATETIME NULL,
  KEY (inventario_deposito_id)
);
CREATE TABLE movimiento_cantidad (
  id INT AUTO_INCREMENT PRIMARY KEY,
  producto_id INT NOT NULL DEFAULT 0,
  deposito_id INT NOT NULL DEFAULT 0,
  cantidad DECIMAL(14,2) NOT NULL DEFAULT 0,
  efecto VARCHAR(20) NOT NULL DEFAULT '',
  nombre VARCHAR(100) NOT NULL DEFAULT '',
  orden_linea_id INT NOT NULL DEFAULT 0,
  usuario_id INT NOT NULL DEFAULT 0,
  fechahora DATETIME NULL,
  KEY (producto_id, deposito_id)
);
ALTER TABLE inventario_deposito ADD COLUMN IF NOT EXISTS inventario_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS pertenece VARCHAR(30) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS estado VARCHAR(20) NOT NULL DEFAULT '';
ALTER TABLE factura ADD COLUMN IF NOT EXISTS fecha_hora DATETIME NULL,
  ADD COLUMN IF NOT EXISTS sucursal_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS usuario_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS presupuesto_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS observaciones VARCHAR(500) NOT NULL DEFAULT '';
ALTER TABLE factura_linea ADD COLUMN IF NOT EXISTS descuento DECIMAL(18,4) NOT NULL DEFAULT 0;
