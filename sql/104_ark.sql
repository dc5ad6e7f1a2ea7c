-- Part 004 (Ark: drivers' daily and monthly bills): the daily bill a driver's day is settled in, and the menu entries of
-- its screens, under the drivers' pay menu 15000.

-- A driver's daily bill as confirmed on the daily bill screen (DriverOrders.Regist), listed by the history screen and the
-- monthly bill (DriverDailyBills). account_code is yymmdd-NNNN of the account date; deleted bills keep their number.
create table if not exists d_seikyuu_driver_daily (
	id int not null auto_increment,
	driver_id int not null,
	account_date datetime not null,
	account_code varchar(20) not null,
	rate decimal(15,3) null,
	order_tollway decimal(15,2) not null default 0,
	really_tollway decimal(15,2) not null default 0,
	advance_tollway decimal(15,2) not null default 0,
	base decimal(15,2) not null default 0,
	sales decimal(15,2) not null default 0,
	agreed decimal(15,2) not null default 0,
	extra1 decimal(15,2) not null default 0,
	extra2 decimal(15,2) not null default 0,
	extra3 decimal(15,2) not null default 0,
	extra4 decimal(15,2) not null default 0,
	tax decimal(15,2) not null default 0,
	daily_wages decimal(15,2) not null default 0,
	total decimal(15,2) not null default 0,
	sakujo_flg tinyint not null default 0,
	regist_date datetime null,
	regist_operator_id int null,
	update_date datetime null,
	update_operator_id int null,
	primary key (id),
	key (driver_id, account_date),
	key (account_code)
);

insert ignore into m_menu_element (element_id, button_caption, authorities) values
	(15031, 'ドライバー請求(日次)', 8),
	(15032, 'ドライバー請求履歴(日次)', 8);

insert ignore into m_menu_list (menu_id, element_id, exec, next_menu_id, order_id) values
	(15, 15031, 1, 0, 66),
	(15, 15032, 1, 0, 67);
