-- Communications, characteristics, tasks, templates, photos, logs, parameters and forms.
CREATE TABLE comunicacion_cat (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(200) NOT NULL DEFAULT '',
  tipo VARCHAR(60) NOT NULL DEFAULT '',
  activa TINYINT NOT NULL DEFAULT 1
);
CREATE TABLE comunicacion_estado (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(100) NOT NULL DEFAULT ''
);
CREATE TABLE comunicacion (
  id INT AUTO_INCREMENT PRIMARY KEY,
  entidad_id INT NOT NULL DEFAULT 0,
  fecha_hora DATETIME NULL,
  comunicacion_cat_id INT NOT NULL DEFAULT 0,
  comunicacion_estado_id INT NOT NULL DEFAULT 0,
  observaciones TEXT NOT NULL DEFAULT ''
);
CREATE TABLE comunicacion_linea (
  id INT AUTO_INCREMENT PRIMARY KEY,
  comunicacion_id INT NOT NULL DEFAULT 0,
  entidad_id INT NOT NULL DEFAULT 0,
  fechahora DATETIME NULL,
  motivo_id INT NOT NULL DEFAULT 0,
  sucursal_id INT NOT NULL DEFAULT 0,
  valoracion VARCHAR(30) NOT NULL DEFAULT '',
  usuario_id INT NOT NULL DEFAULT 0,
  observaciones TEXT NOT NULL DEFAULT '',
  KEY (comunicacion_id)
);
-- Motives form a tree: a root such as ORDEN DE TRABAJO and its children; pertenece tells to whom a motive applies.
CREATE TABLE motivo (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(200) NOT NULL DEFAULT '',
  motivo_padre_id INT NOT NULL DEFAULT 0,
  pertenece VARCHAR(60) NOT NULL DEFAULT '',
  proceso_modificacion VARCHAR(100) NOT NULL DEFAULT '',
  orden INT NOT NULL DEFAULT 0,
  activo TINYINT NOT NULL DEFAULT 1
);
CREATE TABLE caracteristica (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(200) NOT NULL DEFAULT '',
  tipo VARCHAR(100) NOT NULL DEFAULT '',
  grupo VARCHAR(100) NOT NULL DEFAULT '',
  orden INT NOT NULL DEFAULT 0,
  color VARCHAR(30) NOT NULL DEFAULT '',
  imagen MEDIUMBLOB NULL,
  recordatorio INT NOT NULL DEFAULT 0,
  autorizacion TINYINT NOT NULL DEFAULT 0,
  caracteristica_relacionada_id INT NOT NULL DEFAULT 0,
  adicionales TEXT NOT NULL DEFAULT '',
  activa TINYINT NOT NULL DEFAULT 1
);
CREATE TABLE tarea_categoria (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(200) NOT NULL DEFAULT '',
  grupo VARCHAR(100) NOT NULL DEFAULT ''
);
CREATE TABLE tarea (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(500) NOT NULL DEFAULT '',
  prioridad INT NOT NULL DEFAULT 0,
  fecha_hora DATETIME NULL,
  fecha_hora_tarea DATETIME NULL,
  fecha_hora_fin DATETIME NULL,
  telefono_contacto VARCHAR(100) NOT NULL DEFAULT '',
  observaciones TEXT NOT NULL DEFAULT '',
  estado VARCHAR(30) NOT NULL DEFAULT '',
  comunicacion_linea_id INT NOT NULL DEFAULT 0,
  entidad_id INT NOT NULL DEFAULT 0,
  usuario_id_registro INT NOT NULL DEFAULT 0,
  usuario_id_responsable INT NOT NULL DEFAULT 0,
  tarea_categoria_id INT NOT NULL DEFAULT 0,
  KEY (comunicacion_linea_id)
);
-- Mail templates; the category's adicionales hold its tipo (ORDEN DE TRABAJO, PRESUPUESTO ...).
CREATE TABLE salutacion_categoria (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(200) NOT NULL DEFAULT '',
  adicionales TEXT NOT NULL DEFAULT ''
);
CREATE TABLE salutacion (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(200) NOT NULL DEFAULT '',
  asunto VARCHAR(300) NOT NULL DEFAULT '',
  cuerpo TEXT NOT NULL DEFAULT '',
  estado_orden VARCHAR(60) NOT NULL DEFAULT '',
  salutacion_categoria_id INT NOT NULL DEFAULT 0,
  activa TINYINT NOT NULL DEFAULT 1
);
CREATE TABLE foto (
  id INT AUTO_INCREMENT PRIMARY KEY,
  foto LONGBLOB NULL,
  observacion VARCHAR(500) NOT NULL DEFAULT '',
  orden_id INT NOT NULL DEFAULT 0,
  presupuesto_id INT NOT NULL DEFAULT 0,
  nombre VARCHAR(200) NOT NULL DEFAULT '',
  fecha_hora DATETIME NULL,
  KEY (orden_id)
);
CREATE TABLE log (
  id INT AUTO_INCREMENT PRIMARY KEY,
  accion VARCHAR(100) NOT NULL DEFAULT '',
  tabla VARCHAR(100) NOT NULL DEFAULT '',
  registro_id INT NOT NULL DEFAULT 0,
  log TEXT NOT NULL DEFAULT '',
  adicionales TEXT NOT NULL DEFAULT '',
  usuario_id INT NOT NULL DEFAULT 0,
  sucursal_id INT NOT NULL DEFAULT 0,
  fecha_hora DATETIME NULL
);
CREATE TABLE log_acceso (
  id INT AUTO_INCREMENT PRIMARY KEY,
  tipo VARCHAR(30) NOT NULL DEFAULT '',
  nombre VARCHAR(200) NOT NULL DEFAULT '',
  detalle VARCHAR(500) NOT NULL DEFAULT '',
  usuario_id INT NOT NULL DEFAULT 0,
  sucursal_id INT NOT NULL DEFAULT 0,
  fecha_hora DATETIME NULL
);
-- A parameter is global (sucursal_id 0) or of one sucursal; GetValor creates it with its default on first read.
CREATE TABLE parametro (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(150) NOT NULL DEFAULT '',
  valor TEXT NOT NULL DEFAULT '',
  descripcion TEXT NOT NULL DEFAULT '',
  sucursal_id INT NOT NULL DEFAULT 0,
  acceso INT NOT NULL DEFAULT 0,
  grupo VARCHAR(100) NOT NULL DEFAULT '',
  UNIQUE KEY (nombre, sucursal_id)
);
CREATE TABLE formulario (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre_form VARCHAR(150) NOT NULL DEFAULT '',
  detalle VARCHAR(300) NOT NULL DEFAULT '',
  formulario_grupo_id INT NOT NULL DEFAULT 0
);
CREATE TABLE formulario_configuracion (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre_form VARCHAR(150) NOT NULL DEFAULT '',
  adicionales TEXT NOT NULL DEFAULT ''
);
CREATE TABLE rol (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL DEFAULT ''
);
CREATE TABLE usuario_rol (
  id INT AUTO_INCREMENT PRIMARY KEY,
  usuario_id INT NOT NULL DEFAULT 0,
  rol_id INT NOT NULL DEFAULT 0,
  UNIQUE KEY (usuario_id, rol_id)
);
-- Lookup rows the jobs need.
INSERT INTO comunicacion_estado (descripcion) VALUES ('INGRESADA'), ('REINGRESADA'), ('ENVIADA'), ('EN LOGISTICA'), ('RECIBIDA'),
  ('EN CURSO'), ('EN ESPERA'), ('FINALIZADA'), ('SUPERVISADA'), ('LISTA PARA ENTREGA'), ('ENTREGADA');
INSERT INTO comunicacion_cat (descripcion, tipo) VALUES ('ORDEN DE TRABAJO', 'CLIENTE'), ('ORDEN DE TRABAJO', 'PROVEEDOR'),
  ('ORDEN DE TRABAJO', 'INTERNA'), ('PRESUPUESTO', 'CLIENTE'), ('PRESUPUESTO', 'INTERNA');
INSERT INTO motivo (id, descripcion, motivo_padre_id, pertenece) VALUES (1, 'ORDEN DE TRABAJO', 0, ''), (2, 'PRESUPUESTO', 0, '');
INSERT INTO motivo (descripcion, motivo_padre_id, pertenece) VALUES ('INGRESADA', 1, 'CLIENTE'), ('MODIFICACION', 1, 'CLIENTE'),
  ('SUSPENDIDA', 1, 'CLIENTE'), ('NO SUSPENDIDA', 1, 'CLIENTE'), ('ASIGNACION DE FORNITURA', 1, 'INTERNA'), ('MODIFICACION DE ENVIOS', 1, 'PROVEEDOR');
INSERT INTO motivo (descripcion, motivo_padre_id, pertenece)
  SELECT CONCAT(p.pre, e.d), 1, 'CLIENTE' FROM (SELECT 'ORDEN ' pre UNION ALL SELECT 'DESHACER ESTADO ') p,
  (SELECT descripcion d FROM comunicacion_estado) e;
INSERT INTO motivo (descripcion, motivo_padre_id, pertenece)
  SELECT CONCAT(p.pre, t.tipo), t.padre, 'INTERNA' FROM (SELECT '' pre UNION ALL SELECT 'FINALIZA ') p,
  (SELECT 'SITUACION ORDEN' tipo, 1 padre UNION ALL SELECT 'CONTROL DE CALIDAD ORDEN', 1 UNION ALL SELECT 'ORDEN.INDICADOR', 1
   UNION ALL SELECT 'SUSPENSION ORDEN', 1 UNION ALL SELECT 'ADVERTENCIA ORDEN', 1 UNION ALL SELECT 'ESTADO ORDEN PENDIENTE', 1
   UNION ALL SELECT 'CARACTERISTICA ORDEN', 1 UNION ALL SELECT 'ORDEN.CARACTERISTICA', 1
   UNION ALL SELECT 'PRESUPUESTO.SITUACION', 2 UNION ALL SELECT 'PRESUPUESTO.FACTURADO', 2 UNION ALL SELECT 'PRESUPUESTO.GENERADO MECANICO', 2) t;
INSERT INTO tarea_categoria (descripcion, grupo) VALUES ('COMPROMISO CON CLIENTE', 'ORDEN DE TRABAJO'),
  ('COMPROMISO CON TALLER', 'ORDEN DE TRABAJO'), ('LLAMAR AL TITULAR', 'ORDEN DE TRABAJO');
INSERT INTO caracteristica (descripcion, tipo, adicionales) VALUES ('SMS ENVIADO', 'ORDEN.SMS_ENVIADO', ''),
  ('MAIL COMPROBANTE ENVIADO', 'ORDEN.MAIL COMPROBANTE ENVIADO', ''), ('MAIL SUPERVISADA ENVIADO', 'ORDEN.MAIL SUPERVISADA ENVIADO', ''),
  ('GENERADO POR EL MECANICO', 'PRESUPUESTO.GENERADO MECANICO', ''), ('CAMBIO DE CLIENTE', 'ORDEN.INDICADOR', ''),
  ('LLAMADA DE AVISO: PENDIENTE', 'SITUACION ORDEN', ''), ('Controlar orden EN LOGISTICA.', 'CONTROL DE CALIDAD ORDEN', ''),
  ('Controlar orden RECIBIDA.', 'CONTROL DE CALIDAD ORDEN', ''), ('Motivo de Suspensión', 'SUSPENSION ORDEN', ''),
  ('RETORNO', 'CARACTERISTICA ORDEN', 'identificador=retorno');
-- The sucursales a usuario works in (a usuario with no rows works in every one).
CREATE TABLE usuario_sucursal (
  id INT AUTO_INCREMENT PRIMARY KEY,
  usuario_id INT NOT NULL DEFAULT 0,
  sucursal_id INT NOT NULL DEFAULT 0,
  UNIQUE KEY (usuario_id, sucursal_id)
);
-- The roles the screens look for: sellers (Usuarios_Vendedor) and mechanics (parameter ROL MECANICO).
INSERT INTO rol (id, nombre) VALUES (1, 'VENDEDOR'), (2, 'MECANICO');
INSERT INTO parametro (nombre, valor, descripcion) VALUES ('ROL MECANICO', '2', 'Identificador del rol de Mecánico y Técnico.');
