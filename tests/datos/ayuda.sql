-- Help popup: a profile with no blocks and its user.
INSERT INTO seg_perfil (id, perfil) VALUES (14, 'Ayuda');
INSERT INTO seg_usuario (id, id_empresa, usuario, id_perfil, id_cargo, id_grupo) VALUES (400, 1, 'ayuda', 14, 1, 1);
