-- Suggested documents block: a profile with that block only, its user, two clients with
-- branches (9501 below 95), families (9501 and 9502 below 95), classifications, documents and
-- their pending items (one forgotten, one inactive: never counted).
INSERT INTO seg_perfil (id, perfil) VALUES (15, 'Sugeridos');
INSERT INTO seg_perfil_bloqueHome (id, id_empresa, id_perfil, id_bloqueHome, orden) VALUES (500, 1, 15, 4, 1);
INSERT INTO seg_usuario (id, id_empresa, usuario, id_perfil, id_cargo, id_grupo) VALUES (500, 1, 'sugeridos', 15, 1, 1);
INSERT INTO ter_tercero (id, id_empresa, tercero, tercero_nombreCorto) VALUES (500, 1, 'Frigorificos Sugeridos', 'Frigo'), (501, 1, 'Hotel Sugeridos', 'Hotel');
INSERT INTO ter_sucursal (id, id_tercero, sucursal, codigoRecursiva) VALUES (500, 500, 'Sede Norte', '95'), (501, 500, 'Bodega Norte', '9501'),
  (502, 500, 'Sede Sur', '96'), (503, 501, 'Sede Hotel', '97');
INSERT INTO gen_familia (id, familia, familia_codigo) VALUES (500, 'Equipos de frio', '95'), (501, 'Neveras', '9501'), (502, 'Congeladores', '9502'), (503, 'Repuestos', '96');
INSERT INTO doc_tipoPendiente (id, tipoPendiente) VALUES (500, 'Compra'), (501, 'Servicio');
INSERT INTO doc_documento (id, id_empresa, id_tipoDocumento, prefijo, documento_numero, fecha_ff, id_tercero_cliente, id_sucursal, id_estadoTipoDocumento) VALUES
  (500, 1, 1, 'OT', 5001, CURDATE() - INTERVAL 3 DAY, 500, 500, 1), (501, 1, 1, 'OT', 5002, CURDATE() - INTERVAL 2 DAY, 500, 501, 1),
  (502, 1, 1, 'OT', 5003, CURDATE() - INTERVAL 1 DAY, 500, 502, 1), (503, 1, 1, 'OT', 5004, CURDATE(), 501, 503, 1);
INSERT INTO doc_pendienteDocumento (id, id_documento, id_tipoDocumento, id_tipoPendiente, id_catalogo, pendienteDocumento, olvidar, active) VALUES
  (500, 500, 3, 500, 500, 'Compra compresor', 0, 1), (501, 501, 3, 500, 501, 'Compra nevera', 0, 1), (502, 502, 3, 501, 503, 'Compra repuesto', 0, 1),
  (503, 500, 8, 501, 502, 'Cotizar congelador', 0, 1), (504, 503, 8, 500, 500, 'Cotizar hotel', 0, 1), (505, 503, 4, 500, 503, 'Requerir hotel', 0, 1),
  (506, 500, 4, 500, 500, 'Requerir olvidado', 1, 1), (507, 501, 4, 500, 500, 'Requerir inactivo', 0, 0);
