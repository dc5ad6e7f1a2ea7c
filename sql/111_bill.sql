-- Part 011 (bill: receipts, payment history, billers): the menu entries of its screens, under the bill menu 13000 and the receipt menu 14000.

insert ignore into m_menu_element (element_id, button_caption, authorities) values
	(14010, '入金処理', 4),
	(14011, '入金処理(初回調整額)', 4),
	(14020, '入金履歴一覧', 4),
	(13040, '請求元', 4);

insert ignore into m_menu_list (menu_id, element_id, exec, next_menu_id, order_id) values
	(14, 14010, 1, 0, 40),
	(14, 14011, 1, 0, 41),
	(14, 14020, 1, 0, 42),
	(13, 13040, 1, 0, 43);
