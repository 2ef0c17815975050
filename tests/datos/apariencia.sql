-- Appearance preferences: profile 19 (tecnicos block, calendar permission, some subtypes), profile 29 (nothing).
INSERT INTO seg_perfil (id, perfil) VALUES (19, 'Apariencia técnicos'), (29, 'Apariencia simple');
INSERT INTO seg_perfil_bloqueHome (id, id_empresa, id_perfil, id_bloqueHome, orden) VALUES (900, 1, 19, 2, 1);
INSERT INTO seg_permiso (id, id_perfil, tabla, accion) VALUES (900, 19, 'ort_programacion', 'buscar');
INSERT INTO doc_subtipoDocumento (id, id_empresa, id_tipoDocumento, subtipoDocumento, active) VALUES
  (900, 1, 1, 'OT ap preventiva', 1), (901, 1, 1, 'OT ap correctiva', 1), (902, 1, 1, 'OT ap anulada', 0),
  (903, 1, 2, 'Sol ap', 1), (904, 1, 3, 'OC ap', 1), (905, 1, 3, 'OC ap urgente', 1), (906, 1, 4, 'Req ap', 1),
  (907, 1, 5, 'Ent ap', 1), (908, 1, 6, 'Sal ap', 1), (909, 1, 7, 'Tra ap', 1), (910, 1, 8, 'Cot ap', 1), (911, 1, 9, 'Alq ap', 1);
INSERT INTO seg_perfil_subtipoDocumento (id, id_empresa, id_perfil, id_subtipoDocumento, active) VALUES
  (900, 1, 19, 900, 1), (901, 1, 19, 904, 1), (902, 1, 19, 905, 0);
INSERT INTO seg_usuario (id, id_empresa, usuario, id_perfil, id_cargo, id_grupo) VALUES
  (900, 1, 'apariencia', 19, 1, 1), (901, 1, 'apariencia simple', 29, 1, 1), (902, 1, 'apariencia borrar', 29, 1, 1), (903, 1, 'apariencia nueva', 29, 1, 1);
