-- Reminders block: profile 20 with that block only, user 1000 and another user 1001 with their documents and reminders;
-- user 1002 of company 2, whose profile shows the block but which has no block of its own.
INSERT INTO seg_perfil (id, perfil) VALUES (20, 'Recordatorios');
INSERT INTO seg_perfil_bloqueHome (id, id_empresa, id_perfil, id_bloqueHome, orden) VALUES (1000, 1, 20, 1, 1), (1001, 2, 20, 1, 1);
INSERT INTO seg_usuario (id, id_empresa, usuario, id_perfil, id_cargo, id_grupo) VALUES (1000, 1, 'recordatorios', 20, 1, 1), (1001, 1, 'otro', 20, 1, 1), (1002, 2, 'sin bloque', 20, 1, 1);
INSERT INTO doc_documento (id, id_empresa, id_tipoDocumento, prefijo, documento_numero, descripcion, fecha_ff, urgente, id_estadoTipoDocumento, id_usuario) VALUES
  (1000, 1, 1, 'OT', 1000, 'Bomba norte', CURDATE() - INTERVAL 10 DAY, 1, 1, 1000),
  (1001, 1, 1, 'OT', 1001, 'Motor sur', CURDATE() + INTERVAL 10 DAY, 0, 2, 1000),
  (1002, 1, 1, 'OT', 1002, 'Bomba ajena', CURDATE(), 1, 1, 1001);
INSERT INTO doc_documentoComentario (id, id_documento, comentario, recordatorio_fh, active) VALUES
  (1000, 1000, 'Revisar sello', CURDATE() + INTERVAL 2 DAY + INTERVAL 10 HOUR, 1),
  (1001, 1000, 'Llamar cliente', CURDATE() - INTERVAL 30 DAY, 1),
  (1002, 1000, 'Borrado', CURDATE() - INTERVAL 3 DAY, 0),
  (1003, 1001, 'Pedir repuesto', CURDATE() + INTERVAL 3 DAY, 1),
  (1004, 1001, 'Cambiar aceite', CURDATE() + INTERVAL 20 DAY, 1),
  (1005, 1001, 'Enviar informe', CURDATE() - INTERVAL 3 DAY, 1),
  (1006, 1001, 'Sin fecha', NULL, 1),
  (1007, 1002, 'Ajeno', CURDATE() + INTERVAL 2 DAY, 1);
INSERT INTO doc_documentoAtributo (id, id_empresa, id_documento, id_atributo, documentoAtributo, id_opcionAtributo) VALUES (1000, 1, 1000, 1, 'Alta', 1);
