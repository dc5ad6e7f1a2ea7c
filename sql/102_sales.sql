-- Part 002 (sales: ledgers, sales, balance and collection summaries): the menu entries of its screens, under the sales
-- menu 16000.

insert ignore into m_menu_element (element_id, button_caption, authorities) values
	(16010, '得意先台帳', 16),
	(16020, '売上集計一覧', 16),
	(16021, '売上集計一覧(月別)', 16),
	(16030, '売掛残高一覧', 16),
	(16040, '顧客一覧', 16),
	(16050, '回収予定一覧', 16),
	(16060, '未収金一覧', 16);

insert ignore into m_menu_list (menu_id, element_id, exec, next_menu_id, order_id) values
	(16, 16010, 1, 0, 50),
	(16, 16020, 1, 0, 51),
	(16, 16021, 1, 0, 52),
	(16, 16030, 1, 0, 53),
	(16, 16040, 1, 0, 54),
	(16, 16050, 1, 0, 55),
	(16, 16060, 1, 0, 56);

-- Settings the sales screens read: the drivers' title on the customer ledger, and whether the sales summary adds receipts.
insert ignore into m_system (search_key, value, system_comment) values
	('DriverJapaneseName', 'ドライバー', 'ドライバーの呼び名（帳票の見出し）'),
	('ShowDepositAmountInSalesList', '0', '売上集計一覧に入金額を含める');
