-- Service inventories count the orders held in a deposit of the sucursal; deposits are kept by the
-- ERP's stock module, which this program lacks: the start sucursal's service deposit.
INSERT INTO deposito (nro_deposito, nombre, sucursal_id) VALUES (1, 'Servicio Técnico', 1);
