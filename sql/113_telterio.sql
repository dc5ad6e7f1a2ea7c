-- Part 013 (order import from a partner's delivery file): the imported delivery lines, the partner's fee table,
-- the prefix sets that name an order number's client, receipt and account, the settings and the menu row.

-- The partner's delivery lines as imported (received_id: the partner's representative customer), linked to the
-- order made from them (denpyou_id, 0: none yet) with the delivery date and time slot chosen for it.
create table if not exists d_delivery_items (
	id int not null auto_increment,
	order_number varchar(50) not null default '',
	received_id int not null default 0,
	received_date date null,
	line_no int null,
	denpyou_id int not null default 0,
	delivery_date date null,
	delivery_time_slot varchar(20) null,
	customer_name varchar(100) null,
	customer_prefecture_id int null,
	customer_address varchar(255) null,
	customer_phone varchar(50) null,
	product_code varchar(50) null,
	product_name varchar(255) null,
	product_count int not null default 0,
	total_size decimal(10,2) null,
	weight decimal(10,2) null,
	delivery_style varchar(100) null,
	assembly_minutes varchar(50) null,
	cbm varchar(50) null,
	note text null,
	is_deleted tinyint(1) not null default 0,
	created_at datetime null,
	created_operator_id int null,
	updated_at datetime null,
	updated_operator_id int null,
	primary key (id),
	key (order_number),
	key (received_date)
);

-- The partner's fees by prefecture (and municipality), size and weight: price_type 0 delivery, 1 simultaneous
-- collection, 2 unpacking; valid from valid_from up to (not including) valid_to.
create table if not exists m_delivery_price (
	id int not null auto_increment,
	prefecture_id int not null default 0,
	municipality varchar(100) not null default '',
	price_type int not null default 0,
	size_max int not null default 0,
	weight_max int not null default 0,
	price decimal(15,2) not null default 0,
	valid_from date not null,
	valid_to date null,
	primary key (id)
);

-- An order number's prefix and the customers (m_kokyaku.id) its orders are made for.
create table if not exists m_prefix_party (
	id int not null auto_increment,
	prefix_code varchar(20) not null,
	client_id int not null default 0,
	receipt_id int not null default 0,
	account_id int not null default 0,
	note varchar(255) null,
	is_deleted tinyint(1) not null default 0,
	created_at datetime null,
	updated_at datetime null,
	primary key (id),
	unique key (prefix_code)
);

insert ignore into m_system (search_key, value, system_comment) values
	('MelbefenClient', '0', '配送データ取込の連携代表（顧客ID）'),
	('MelbefenPatternInfo', '0', '配送データ取込の伝票の料金パターン');

insert ignore into m_menu_element (element_id, button_caption, authorities) values
	(11058, '集荷一覧', 1);

insert ignore into m_menu_list (menu_id, element_id, exec, next_menu_id, order_id) values
	(11, 11058, 1, 0, 39);
