-- Work orders are kept, while in the sucursal, in the deposits of the sector that the parameter
-- "Sector Orden <state>" names (sectors are kept by the ERP's stock module, which this program
-- lacks): the start sucursal's service deposit is that sector's, for every such state.
INSERT INTO sector (sucursal_id, descripcion) VALUES (1, 'SERVICIO TECNICO');
SET @sector = LAST_INSERT_ID();
UPDATE deposito SET sector_id = @sector WHERE sucursal_id = 1 AND nombre = 'Servicio Técnico';
INSERT INTO parametro (nombre, valor, sucursal_id) VALUES
  ('Sector Orden INGRESADA', @sector, 1), ('Sector Orden EN LOGISTICA', @sector, 1),
  ('Sector Orden RECIBIDA', @sector, 1), ('Sector Orden LISTA PARA ENTREGA', @sector, 1);
-- A workshop and its deposit, where the orders sent to it are kept (suppliers and their deposits are kept by the ERP's purchasing and stock modules, which this program lacks).
INSERT INTO entidad (id, razon_social) VALUES (3, 'Taller');
INSERT INTO proveedor (id, fnombre) VALUES (3, 'Taller');
INSERT INTO deposito (nombre) VALUES ('Taller');
INSERT INTO deposito_entidad (deposito_id, entidad_id, proveedor) VALUES (LAST_INSERT_ID(), 3, 1);
