-- Schema of the home-page components (MariaDB, lower_case_table_names=1). Only the tables and
-- columns the code names. Every table the code reads has a view view_<table>.
CREATE FUNCTION getdate() RETURNS DATETIME RETURN NOW();

CREATE TABLE seg_perfil (id INT PRIMARY KEY, perfil VARCHAR(100));
CREATE TABLE seg_cargo (id INT PRIMARY KEY, cargo VARCHAR(100), esTecnico TINYINT(1) NOT NULL DEFAULT 0, esCoordinador TINYINT(1) NOT NULL DEFAULT 0);
CREATE TABLE seg_usuario (id INT PRIMARY KEY, id_empresa INT NOT NULL, usuario VARCHAR(100), id_perfil INT, id_cargo INT, id_grupo INT);
CREATE TABLE seg_permiso (id INT AUTO_INCREMENT PRIMARY KEY, id_perfil INT, tabla VARCHAR(100), accion VARCHAR(50));
CREATE TABLE seg_preferencia (id_usuario INT, preferencia VARCHAR(100), valor VARCHAR(1000), PRIMARY KEY (id_usuario, preferencia));
CREATE TABLE gui_bloqueHome (id INT PRIMARY KEY, id_empresa INT NOT NULL, bloqueHome VARCHAR(100), nombreControl VARCHAR(100), filtro VARCHAR(1000));
CREATE TABLE seg_perfil_bloqueHome (id INT PRIMARY KEY, id_empresa INT NOT NULL, id_perfil INT, id_bloqueHome INT, orden INT, active TINYINT(1) NOT NULL DEFAULT 1);
CREATE TABLE gui_detalleBloqueHome (id INT PRIMARY KEY, id_empresa INT NOT NULL, id_bloqueHome INT, orden INT, detalleBloqueHome VARCHAR(100), detalleBloqueHome_codigo VARCHAR(1000), tipoCampo INT, tipoBloqueHome INT);
CREATE TABLE doc_tipoDocumento (id INT PRIMARY KEY, id_empresa INT NOT NULL, tipoDocumento VARCHAR(100));
CREATE TABLE doc_subtipoDocumento (id INT PRIMARY KEY, id_empresa INT NOT NULL, id_tipoDocumento INT, subtipoDocumento VARCHAR(100), active TINYINT(1) NOT NULL DEFAULT 1);
CREATE TABLE seg_perfil_subtipoDocumento (id INT PRIMARY KEY, id_empresa INT NOT NULL, id_perfil INT, id_subtipoDocumento INT, active TINYINT(1) NOT NULL DEFAULT 1);
CREATE TABLE doc_estadoTipoDocumento (id INT PRIMARY KEY, estadoTipoDocumento VARCHAR(100), estadoTipoDocumento_codigo VARCHAR(10), active TINYINT(1) NOT NULL DEFAULT 1);
CREATE TABLE ter_tercero (id INT PRIMARY KEY, id_empresa INT NOT NULL, tercero VARCHAR(200), tercero_nombreCorto VARCHAR(100), esCliente TINYINT(1) NOT NULL DEFAULT 1, active TINYINT(1) NOT NULL DEFAULT 1);
CREATE TABLE ter_sucursal (id INT PRIMARY KEY, id_tercero INT, sucursal VARCHAR(200), codigoRecursiva VARCHAR(100));
CREATE TABLE gen_familia (id INT PRIMARY KEY, familia VARCHAR(200), familia_codigo VARCHAR(100));
CREATE TABLE gen_zona (id INT PRIMARY KEY, zona VARCHAR(200));
CREATE TABLE equ_equipo (id INT PRIMARY KEY, equipo VARCHAR(200));
CREATE TABLE doc_documento (id INT PRIMARY KEY, id_empresa INT NOT NULL, id_tipoDocumento INT, prefijo VARCHAR(10), documento_numero INT, descripcion VARCHAR(500), fecha_ff DATE,
  urgente TINYINT(1) NOT NULL DEFAULT 0, id_tercero_cliente INT, id_sucursal INT, id_equipo INT, id_zona INT, id_estadoTipoDocumento INT, id_usuario INT, active TINYINT(1) NOT NULL DEFAULT 1);
CREATE TABLE doc_tipoPendiente (id INT PRIMARY KEY, tipoPendiente VARCHAR(100));
CREATE TABLE doc_pendienteDocumento (id INT PRIMARY KEY, id_documento INT, id_tipoDocumento INT, id_tipoPendiente INT, id_catalogo INT, pendienteDocumento VARCHAR(200),
  olvidar TINYINT(1) NOT NULL DEFAULT 0, active TINYINT(1) NOT NULL DEFAULT 1);
CREATE TABLE doc_documentoComentario (id INT PRIMARY KEY, id_documento INT, comentario VARCHAR(1000), recordatorio_fh DATETIME, active TINYINT(1) NOT NULL DEFAULT 1);
CREATE TABLE cat_atributo (id INT PRIMARY KEY, id_empresa INT NOT NULL, atributo VARCHAR(100), id_tipoAtributo INT);
CREATE TABLE equ_opcionAtributo (id INT PRIMARY KEY, id_atributo INT, opcionAtributo VARCHAR(100));
CREATE TABLE doc_documentoAtributo (id INT PRIMARY KEY, id_empresa INT NOT NULL, id_documento INT, id_atributo INT, documentoAtributo VARCHAR(200), id_opcionAtributo INT);
CREATE TABLE ort_programacion (id INT PRIMARY KEY, id_empresa INT NOT NULL, id_tipoProgramacion INT, id_programacion INT NOT NULL DEFAULT 0, id_usuario INT, id_documento INT, desde_fh DATETIME, duracion DECIMAL(6,2));
CREATE TABLE cnt_tipoContrato (id INT PRIMARY KEY, tipoContrato VARCHAR(100));
CREATE TABLE cnt_contrato (id INT PRIMARY KEY, id_tercero INT, id_tipoContrato INT, contrato VARCHAR(100));
CREATE TABLE cnt_visitaFija (id INT PRIMARY KEY, id_contrato INT, id_zona INT, id_documento INT NOT NULL DEFAULT 0, fecha_ff DATETIME);

CREATE VIEW view_seg_cargo AS SELECT * FROM seg_cargo;
CREATE VIEW view_seg_usuario AS SELECT u.*, u.id AS id_usuario FROM seg_usuario u;
CREATE VIEW view_gui_bloqueHome AS SELECT * FROM gui_bloqueHome;
CREATE VIEW view_seg_perfil_bloqueHome AS SELECT p.*, b.nombreControl AS gui_bloquehome_nombreControl, b.bloqueHome AS gui_bloquehome_bloqueHome
  FROM seg_perfil_bloqueHome p JOIN gui_bloqueHome b ON b.id = p.id_bloqueHome;
CREATE VIEW view_gui_detalleBloqueHome AS SELECT d.*, b.nombreControl AS gui_bloquehome_nombreControl, b.filtro AS gui_bloquehome_filtro
  FROM gui_detalleBloqueHome d JOIN gui_bloqueHome b ON b.id = d.id_bloqueHome;
CREATE VIEW view_doc_tipoDocumento AS SELECT * FROM doc_tipoDocumento;
CREATE VIEW view_doc_subtipoDocumento AS SELECT * FROM doc_subtipoDocumento;
CREATE VIEW view_seg_perfil_subtipoDocumento AS SELECT * FROM seg_perfil_subtipoDocumento;
CREATE VIEW view_doc_estadoTipoDocumento AS SELECT * FROM doc_estadoTipoDocumento;
CREATE VIEW view_ter_tercero AS SELECT * FROM ter_tercero;
CREATE VIEW view_ter_sucursal AS SELECT * FROM ter_sucursal;
CREATE VIEW view_gen_familia AS SELECT f.*, f.familia_codigo AS codigoRecursiva FROM gen_familia f;
CREATE VIEW view_gen_zona AS SELECT * FROM gen_zona;
CREATE VIEW view_equ_equipo AS SELECT * FROM equ_equipo;
CREATE VIEW view_doc_documento AS SELECT * FROM doc_documento;
CREATE VIEW view_doc_documento_ot AS SELECT * FROM doc_documento;
CREATE VIEW v_documentoSucursal AS SELECT d.id, s.codigoRecursiva FROM doc_documento d JOIN ter_sucursal s ON s.id = d.id_sucursal;
CREATE VIEW view_doc_tipoPendiente AS SELECT * FROM doc_tipoPendiente;
CREATE VIEW view_doc_pendienteDocumento AS SELECT * FROM doc_pendienteDocumento;
CREATE VIEW view_doc_documentoComentario AS SELECT * FROM doc_documentoComentario;
CREATE VIEW view_cat_atributo AS SELECT * FROM cat_atributo;
CREATE VIEW view_equ_opcionAtributo AS SELECT o.*, a.atributo AS cat_atributo_atributo FROM equ_opcionAtributo o JOIN cat_atributo a ON a.id = o.id_atributo;
CREATE VIEW view_doc_documentoAtributo AS SELECT * FROM doc_documentoAtributo;
CREATE VIEW view_ort_programacion AS SELECT p.*, p.id_documento AS `id_documento.ot`, d.prefijo AS doc_documento_ot_prefijo, d.documento_numero AS doc_documento_ot_documento_numero,
  d.id_estadoTipoDocumento AS doc_documento_ot_id_estadoTipoDocumento FROM ort_programacion p LEFT JOIN doc_documento d ON d.id = p.id_documento;
CREATE VIEW view_cnt_tipoContrato AS SELECT * FROM cnt_tipoContrato;
CREATE VIEW view_cnt_visitaFija AS SELECT v.*, v.id_documento AS `id_documento.ot`, c.id_tercero AS cnt_contrato_id_tercero, z.id AS gen_zona_id, c.id_tipoContrato AS cnt_tipocontrato_id,
  d.id_tercero_cliente AS doc_documento_ot_id_tercero_cliente, d.id_zona AS `doc_documento.ot_id_zona`
  FROM cnt_visitaFija v JOIN cnt_contrato c ON c.id = v.id_contrato LEFT JOIN gen_zona z ON z.id = v.id_zona LEFT JOIN doc_documento d ON d.id = v.id_documento;
