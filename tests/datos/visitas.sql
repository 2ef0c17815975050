-- Visits block: profile 17 with the visits block only, its user, two clients, zones, contract
-- types and contracts, and fixed visits placed by weekday relative to this week's Monday.
INSERT INTO seg_perfil (id, perfil) VALUES (17, 'Solo visitas');
INSERT INTO seg_perfil_bloqueHome (id, id_empresa, id_perfil, id_bloqueHome, orden) VALUES (700, 1, 17, 3, 1);
INSERT INTO seg_usuario (id, id_empresa, usuario, id_perfil, id_cargo, id_grupo) VALUES (700, 1, 'visitas', 17, 1, 1);
INSERT INTO ter_tercero (id, id_empresa, tercero, tercero_nombreCorto) VALUES (700, 1, 'Clínica Andes', 'Andes'), (701, 1, 'Hotel Caribe', 'Caribe');
INSERT INTO gen_zona (id, zona) VALUES (700, 'Zona Norte'), (701, 'Zona Sur');
INSERT INTO cnt_tipoContrato (id, tipoContrato) VALUES (700, 'Preventivo'), (701, 'Garantía');
INSERT INTO cnt_contrato (id, id_tercero, id_tipoContrato, contrato) VALUES (700, 700, 700, 'C-700'), (701, 701, 701, 'C-701');
-- @l = this week's Monday. Overdue: last week Wed, Wed, Mon; three weeks ago Thu; 60 days ago;
-- one with a work order. Upcoming: next week Wed, Fri in three weeks, 120 days ahead.
SET @l = CURDATE() - INTERVAL WEEKDAY(CURDATE()) DAY;
INSERT INTO cnt_visitaFija (id, id_contrato, id_zona, id_documento, fecha_ff) VALUES
  (700, 700, 700, 0, @l - INTERVAL 5 DAY + INTERVAL 10 HOUR),
  (701, 701, 700, 0, @l - INTERVAL 5 DAY + INTERVAL 11 HOUR),
  (702, 700, 701, 0, @l - INTERVAL 18 DAY + INTERVAL 9 HOUR),
  (703, 700, 700, 0, @l - INTERVAL 7 DAY + INTERVAL 9 HOUR),
  (704, 700, 700, 0, CURDATE() - INTERVAL 60 DAY),
  (705, 700, 700, 700, @l - INTERVAL 5 DAY + INTERVAL 10 HOUR),
  (706, 700, 700, 0, @l + INTERVAL 9 DAY + INTERVAL 10 HOUR),
  (707, 701, 701, 0, @l + INTERVAL 25 DAY + INTERVAL 10 HOUR),
  (708, 700, 700, 0, CURDATE() + INTERVAL 120 DAY);
