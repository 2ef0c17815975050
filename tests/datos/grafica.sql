-- Chart example page (ejemploGrafica.aspx): user 800 of company 800 with documents and pending
-- items; user 801 of company 801, which has none (empty chart); user 802 of company 802, with pending
-- items of six document types (more rows than colours).
INSERT INTO seg_usuario (id, id_empresa, usuario, id_perfil, id_cargo, id_grupo) VALUES (800, 800, 'grafica', 800, 1, 1), (801, 801, 'graficaVacia', 800, 1, 1), (802, 802, 'graficaSeis', 800, 1, 1);
INSERT INTO doc_documento (id, id_empresa, id_tipoDocumento, prefijo, documento_numero, descripcion, fecha_ff, id_estadoTipoDocumento, active) VALUES
  (800, 800, 1, 'OT', 800, 'Grafica 1', CURDATE(), 1, 1), (801, 800, 1, 'OT', 801, 'Grafica 2', CURDATE(), 1, 1),
  (802, 800, 1, 'OT', 802, 'Grafica 3', CURDATE(), 1, 1), (803, 800, 1, 'OT', 803, 'Grafica 4', CURDATE() - INTERVAL 3 DAY, 3, 1),
  (804, 800, 1, 'OT', 804, 'Grafica 5', CURDATE() - INTERVAL 3 DAY, 3, 1), (805, 800, 1, 'OT', 805, 'Grafica 6', CURDATE() - INTERVAL 5 DAY, 2, 1),
  (806, 800, 1, 'OT', 806, 'Grafica inactiva', CURDATE(), 1, 0);
INSERT INTO doc_pendienteDocumento (id, id_documento, id_tipoDocumento, id_tipoPendiente, pendienteDocumento, olvidar, active) VALUES
  (800, 800, 3, NULL, 'Filtro', 0, 1), (801, 800, 3, NULL, 'Correa', 0, 1), (802, 801, 3, NULL, 'Aceite', 0, 1),
  (803, 802, 4, NULL, 'Repuesto', 0, 1), (804, 802, 4, NULL, 'Olvidado', 1, 1);
INSERT INTO doc_documento (id, id_empresa, id_tipoDocumento, prefijo, documento_numero, descripcion, fecha_ff, id_estadoTipoDocumento, active) VALUES
  (810, 802, 1, 'OT', 810, 'Grafica seis', CURDATE(), 1, 1);
INSERT INTO doc_pendienteDocumento (id, id_documento, id_tipoDocumento, id_tipoPendiente, pendienteDocumento, olvidar, active) VALUES
  (810, 810, 1, NULL, 'Uno', 0, 1), (811, 810, 2, NULL, 'Dos', 0, 1), (812, 810, 3, NULL, 'Tres', 0, 1),
  (813, 810, 4, NULL, 'Cuatro', 0, 1), (814, 810, 5, NULL, 'Cinco', 0, 1), (815, 810, 6, NULL, 'Seis', 0, 1);
