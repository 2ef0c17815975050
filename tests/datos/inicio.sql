-- Home page: a profile with the technicians block only, and its user.
INSERT INTO seg_perfil (id, perfil) VALUES (10, 'Solo técnicos');
INSERT INTO seg_perfil_bloqueHome (id, id_empresa, id_perfil, id_bloqueHome, orden) VALUES (10, 1, 10, 2, 1);
INSERT INTO seg_usuario (id, id_empresa, usuario, id_perfil, id_cargo, id_grupo) VALUES (10, 1, 'inicio', 10, 1, 1);
