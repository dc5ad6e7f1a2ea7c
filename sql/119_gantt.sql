-- Part 019 (delivery gantt, areas, contacts): the tables its screens read and write, and the menu rows that open them.

-- 配送エリア: an area, the address prefixes it takes in and leaves out, and the drivers it is given to. The area's
-- rows follow it when it is renamed (the screen renames the area, then rewrites its addresses under the new name)
-- and go with it when it is deleted (the screen deletes only the area row).
create table if not exists m_delivery_area (
	area_name varchar(255) not null,
	area_summary text null,
	primary key (area_name)
);

create table if not exists m_delivery_area_address (
	area_name varchar(255) not null,
	address varchar(255) not null,
	primary key (area_name, address),
	foreign key (area_name) references m_delivery_area (area_name) on update cascade on delete cascade
);

create table if not exists m_delivery_area_exclusion (
	area_name varchar(255) not null,
	address varchar(255) not null,
	primary key (area_name, address),
	foreign key (area_name) references m_delivery_area (area_name) on update cascade on delete cascade
);

create table if not exists m_delivery_area_driver (
	area_name varchar(255) not null,
	driver_id int not null,
	primary key (area_name, driver_id),
	foreign key (area_name) references m_delivery_area (area_name) on update cascade on delete cascade
);

-- 車種 (the contact sheet shows the vehicle's type by name).
create table if not exists m_vehicle_type (
	id int not null auto_increment,
	name varchar(255) null,
	primary key (id)
);

-- 外注 (subcontract) drivers: a subcontractor's vehicles and drivers.
create table if not exists m_subcontract_driver (
	id int not null auto_increment,
	subcontract_code varchar(20) null,
	subcontract_name varchar(255) null,
	car_number varchar(255) null,
	driver_name varchar(255) null,
	cellular_tel varchar(20) null,
	client_name varchar(255) null,
	car_type varchar(255) null,
	capacity decimal(15,3) null,
	primary key (id)
);

-- 車番連絡表: the contact lines saved for a client's orders of a pickup day.
create table if not exists d_shaban_renraku (
	denpyou_id int not null,
	kokyaku_id int null,
	begin_date date null,
	receipt varchar(255) null,
	end_date varchar(20) null,
	deliver varchar(255) null,
	company varchar(255) null,
	car_number varchar(255) null,
	driver_name varchar(255) null,
	car_type varchar(255) null,
	capacity decimal(15,3) null,
	cellphone varchar(20) null,
	unladen varchar(255) null,
	primary key (denpyou_id)
);

-- 運行ID: the operation id a driver's order ran under.
create table if not exists d_denpyou_unkouid (
	denpyou_id int not null,
	driver_id int not null,
	car_number varchar(50) null,
	unkou_id int null,
	primary key (denpyou_id, driver_id)
);

-- 拘束時間: a driver's restraint time up to a day.
create table if not exists d_driver_restraint (
	driver_code varchar(20) not null,
	end_date datetime null,
	restraint_time time null,
	primary key (driver_code)
);

insert ignore into m_menu_element (element_id, button_caption, authorities) values
	(12040, '配送ガント', 2),
	(12041, '週間配送ガント', 2),
	(12042, '週間配送ガント２', 2),
	(12050, '配送エリア', 2),
	(12110, '運行ID組み合わせ', 2),
	(12111, '車番連絡表', 2),
	(12112, '外注', 2);

insert ignore into m_menu_list (menu_id, element_id, exec, next_menu_id, order_id) values
	(12, 12040, 1, 0, 40),
	(12, 12041, 1, 0, 41),
	(12, 12042, 1, 0, 42),
	(12, 12050, 1, 0, 43),
	(12, 12110, 1, 0, 44),
	(12, 12111, 1, 0, 45),
	(12, 12112, 1, 0, 46);
