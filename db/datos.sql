-- The rows the program needs to start: the sucursal and usuario that app.config names.
INSERT INTO entidad (id, nombre, apellido, razon_social) VALUES (1, 'Casa Central', '', 'Casa Central');
INSERT INTO sucursal (id, nro, nombre, entidad_id, activa) VALUES (1, 1, 'Casa Central', 1, 1);
INSERT INTO entidad (id, nombre, apellido) VALUES (2, 'Administrador', 'Sistema');
-- The administrator's password is 'admin' (SHA-256).
INSERT INTO usuario (id, login, clave, superusuario) VALUES (2, 'admin', SHA2('admin', 256), 1);
INSERT INTO cfg_configuracion (id, proyecto) VALUES (1, 0);
