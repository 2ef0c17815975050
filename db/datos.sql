-- Configuration rows the code needs: the document types (ids of enu_tipoDocumento), the order
-- states, the home blocks, a first profile with its blocks and permissions, and a first user.
INSERT INTO doc_tipoDocumento (id, id_empresa, tipoDocumento) VALUES (1, 1, 'Orden de trabajo'), (2, 1, 'Solicitud'), (3, 1, 'Orden de compra'), (4, 1, 'Requisición'),
  (5, 1, 'Entrada'), (6, 1, 'Salida'), (7, 1, 'Traslado'), (8, 1, 'Cotización'), (9, 1, 'Alquiler');
INSERT INTO doc_estadoTipoDocumento (id, estadoTipoDocumento, estadoTipoDocumento_codigo) VALUES (1, 'Abierta', 'ABI'), (2, 'Cancelada', 'CAN'), (3, 'Cerrada', 'CER');
INSERT INTO gui_bloqueHome (id, id_empresa, bloqueHome, nombreControl, filtro) VALUES (1, 1, 'Recordatorios', 'recordatorios', 'active = 1'), (2, 1, 'Técnicos', 'tecnicos', ''),
  (3, 1, 'Visitas', 'visitas', ''), (4, 1, 'Documentos sugeridos', 'sugeridos', '');
INSERT INTO seg_perfil (id, perfil) VALUES (1, 'Administrador');
INSERT INTO seg_perfil_bloqueHome (id, id_empresa, id_perfil, id_bloqueHome, orden) VALUES (1, 1, 1, 1, 1), (2, 1, 1, 2, 2), (3, 1, 1, 3, 3), (4, 1, 1, 4, 4);
INSERT INTO seg_permiso (id_perfil, tabla, accion) VALUES (1, 'ort_programacion', 'buscar');
INSERT INTO seg_cargo (id, cargo, esTecnico, esCoordinador) VALUES (1, 'Administrador', 0, 0), (2, 'Técnico', 1, 0), (3, 'Coordinador', 0, 1);
INSERT INTO seg_usuario (id, id_empresa, usuario, id_perfil, id_cargo, id_grupo) VALUES (1, 1, 'admin', 1, 1, 1);
-- Reminders block: its search criteria (text, number, list, yes/no, date, attribute) and the attribute they name.
INSERT INTO gui_detalleBloqueHome (id, id_empresa, id_bloqueHome, orden, detalleBloqueHome, detalleBloqueHome_codigo, tipoCampo, tipoBloqueHome) VALUES
  (1, 1, 1, 1, 'descripcion', '', 1, 1), (2, 1, 1, 2, 'documento_numero', '', 2, 1), (3, 1, 1, 3, 'id_estadoTipoDocumento', 'active = 1', 3, 1),
  (4, 1, 1, 4, 'urgente', '', 4, 1), (5, 1, 1, 5, 'fecha_ff', '', 5, 1), (6, 1, 1, 6, 'Prioridad', '', 6, 1);
INSERT INTO cat_atributo (id, id_empresa, atributo, id_tipoAtributo) VALUES (1, 1, 'Prioridad', 4);
INSERT INTO equ_opcionAtributo (id, id_atributo, opcionAtributo) VALUES (1, 1, 'Alta'), (2, 1, 'Baja');
