-- Part 020 (order screens, home delivery, drivers' orders, order import): the tables and columns its code
-- reads and writes that the other files lack, its settings and its menu rows.

-- Drivers' home-delivery prices (the home-delivery driver master).
create table if not exists m_driver_takuhaibin (
	id int not null auto_increment,
	driver_id int null,
	takuhaibin_id int null,
	is_tax tinyint(1) not null default 0,
	sitabarai decimal(15,2) null,
	begin_date datetime null,
	end_date datetime null,
	primary key (id)
);

-- Drivers' home-delivery lines of an order (sitabarai: the amount paid to the driver).
create table if not exists d_denpyou_driver_takuhaibin (
	id int not null auto_increment,
	denpyou_id int null,
	driver_id int null,
	takuhaibin_id int null,
	is_tax tinyint(1) not null default 0,
	unit_price decimal(15,2) null,
	count int null,
	sitabarai decimal(15,2) null,
	primary key (id), key (denpyou_id)
);
-- Part 009 may have made it with the paid amount and count alone.
alter table d_denpyou_driver_takuhaibin add column if not exists driver_id int null;
alter table d_denpyou_driver_takuhaibin add column if not exists takuhaibin_id int null;
alter table d_denpyou_driver_takuhaibin add column if not exists is_tax tinyint(1) not null default 0;
alter table d_denpyou_driver_takuhaibin add column if not exists unit_price decimal(15,2) null;

-- The dispatch screen's standby place and memo of a driver.
alter table d_rider add column if not exists place varchar(255) null;
alter table d_rider add column if not exists memo text null;

insert ignore into m_system (search_key, value, system_comment) values
	('OrderHeadHomeDelivery', 'HD', '伝票番号の頭文字（宅配便）2文字'),
	('ImporterClassName', 'Belmeren.Mivetia.Order.QuavetoImporter', '伝票一括登録で使う取込みクラス');

insert ignore into m_menu_element (element_id, button_caption, authorities) values
	(11012, '宅配便受付', 1),
	(11060, '伝票一括登録', 1),
	(13031, '締め処理', 4),
	(15030, 'ドライバー売上', 8),
	(19072, '宅配便マスタ', 32),
	(19073, '宅配便ドライバー', 32),
	(19074, '宅配便顧客', 32);

insert ignore into m_menu_list (menu_id, element_id, exec, next_menu_id, order_id) values
	(11, 11012, 1, 0, 40),
	(11, 11060, 1, 0, 41),
	(15, 15030, 1, 0, 42),
	(13, 13031, 1, 0, 43),
	(19, 19072, 1, 0, 44),
	(19, 19073, 1, 0, 45),
	(19, 19074, 1, 0, 46);

-- Whether an order registered as fixed (e.g. by the order import) gives its driver the order at once (read by
-- SystemInfo.IsRegistOrderSameTimeDeliverer; off as when the row is missing).
insert ignore into m_system (search_key, value, system_comment) values
	('IsRegistOrderSameTimeDeliverer', '0', '確定で登録する伝票に配送者を同時に登録する');
