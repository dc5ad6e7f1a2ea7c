-- Part 003 (order entry): the menu rows its screens need.

-- The settings the order entry screens read (RequiredCustomerKana/Name, IsCopyAccountNote/OrderNote, ...) are seeded
-- in 115_sys.sql.

-- Menu: order entry's deleted orders (11013) and the alternative order screens (99900-99903).
insert ignore into m_menu_element (element_id, button_caption, authorities) values
	(11013, '削除伝票', 1),
	(99900, 'テスト画面', 1),
	(99901, '受注入力（旧）', 1),
	(99902, '受注入力（新２）', 1),
	(99903, '割込受注（新２）', 1);

insert ignore into m_menu_list (menu_id, element_id, exec, next_menu_id, order_id) values
	(11, 11013, 1, 0, 40),
	(11, 99900, 1, 0, 41),
	(11, 99901, 1, 0, 42),
	(11, 99902, 1, 0, 43),
	(11, 99903, 1, 0, 44);
