-- Technicians block: profile 16, a technician (600) with a past log, a coordinator (601) of
-- group 600, a user who is neither (602, group 601), a technician with preferences (604) and
-- one with eleven entries and no preferences (605).
INSERT INTO seg_perfil (id, perfil) VALUES (16, 'Técnicos');
INSERT INTO seg_perfil_bloqueHome (id, id_empresa, id_perfil, id_bloqueHome, orden) VALUES (600, 1, 16, 2, 1);
INSERT INTO seg_usuario (id, id_empresa, usuario, id_perfil, id_cargo, id_grupo) VALUES (600, 1, 'tec600', 16, 2, 600),
  (601, 1, 'coord601', 16, 3, 600), (602, 1, 'otro602', 16, 1, 601), (604, 1, 'tec604', 16, 2, 600), (605, 1, 'tec605', 16, 2, 601);
INSERT INTO seg_preferencia (id_usuario, preferencia, valor) VALUES (604, 'home_numeroRegistroTecnico', '1'),
  (604, 'home_CampoTrecnico', '5,3'), (604, 'doc_urlReporte', '1');
INSERT INTO ter_tercero (id, id_empresa, tercero, tercero_nombreCorto) VALUES (600, 1, 'Cliente Seiscientos S.A.', 'Cliente600');
INSERT INTO ter_sucursal (id, id_tercero, sucursal) VALUES (600, 600, 'Sucursal600');
INSERT INTO equ_equipo (id, equipo) VALUES (600, 'Equipo600');
INSERT INTO doc_documento (id, id_empresa, id_tipoDocumento, prefijo, documento_numero, id_tercero_cliente, id_sucursal, id_equipo, id_estadoTipoDocumento) VALUES
  (600, 1, 1, 'OT', 6001, 600, 600, 600, 1), (601, 1, 1, 'OT', 6002, 600, 600, 600, 2), (602, 1, 1, 'OT', 6003, 600, 600, 600, 3),
  (603, 1, 1, 'OT', 6004, 600, 600, 600, 1);
-- 600's log (type 6) ends two days ago at 10:00: 601 starts before that end, 602 (+ child 603)
-- started yesterday, 604/605 are of orders CAN/CER, 606 is ahead, 607 is of another type.
INSERT INTO ort_programacion (id, id_empresa, id_tipoProgramacion, id_programacion, id_usuario, id_documento, desde_fh, duracion) VALUES
  (600, 1, 6, 0, 600, 600, CURDATE() - INTERVAL 2 DAY + INTERVAL 8 HOUR, 2),
  (601, 1, 3, 0, 600, 600, CURDATE() - INTERVAL 2 DAY + INTERVAL 9 HOUR, 1),
  (602, 1, 3, 0, 600, 600, CURDATE() - INTERVAL 1 DAY + INTERVAL 8 HOUR, 1),
  (603, 1, 3, 602, 600, 600, CURDATE() - INTERVAL 1 DAY + INTERVAL 9 HOUR, 1.5),
  (604, 1, 3, 0, 600, 601, CURDATE() + INTERVAL 1 DAY + INTERVAL 8 HOUR, 1),
  (605, 1, 3, 0, 600, 602, CURDATE() + INTERVAL 1 DAY + INTERVAL 9 HOUR, 1),
  (606, 1, 3, 0, 600, 603, CURDATE() + INTERVAL 2 DAY + INTERVAL 9 HOUR, 2),
  (607, 1, 5, 0, 600, 603, CURDATE() + INTERVAL 3 DAY + INTERVAL 9 HOUR, 1),
  (610, 1, 3, 0, 604, 600, CURDATE() - INTERVAL 1 DAY + INTERVAL 8 HOUR, 1),
  (611, 1, 3, 0, 604, 603, CURDATE() + INTERVAL 1 DAY + INTERVAL 8 HOUR, 1);
INSERT INTO ort_programacion (id, id_empresa, id_tipoProgramacion, id_programacion, id_usuario, id_documento, desde_fh, duracion)
  SELECT 620 + seq, 1, 3, 0, 605, 603, CURDATE() + INTERVAL seq DAY + INTERVAL 8 HOUR, 1 FROM seq_1_to_11;
