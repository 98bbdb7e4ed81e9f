-- Quotes and the job catalogue. New job prices are saved in the default price list and copied
-- to the others from it (ClsServicios.PersistirTrabajo): the GENERAL list of 30-catalogo.sql.
INSERT INTO parametro (nombre, valor, descripcion, sucursal_id, acceso, grupo)
VALUES ('LISTA PRECIO DEFECTO', '1', 'Identificador de la lista de precios que se propone por defecto.', 0, 0, 'VENTA');
