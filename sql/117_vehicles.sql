-- Part 017 (Vehicles2: the vehicle search and the vehicle, history, option, type and group windows): the masters the
-- vehicles are filed under. m_vehicle, m_vehicle_history and m_vehicle_items_option are in 030_business.sql; the menu
-- entry of the vehicle search (12013) is in 010_system.sql.

-- 車種 (vehicle types), in their order; deleted ones keep their row.
create table if not exists m_vehicle_type (
	id int not null auto_increment,
	name varchar(255) null,
	order_no int null,
	sakujo_flg tinyint not null default 0,
	primary key (id)
);
alter table m_vehicle_type add column if not exists order_no int null;
alter table m_vehicle_type add column if not exists sakujo_flg tinyint not null default 0;

-- 車両グループ (vehicle groups), in their order; deleted ones keep their row.
create table if not exists m_vehicle_group (
	id int not null auto_increment,
	name varchar(255) null,
	order_no int null,
	sakujo_flg tinyint not null default 0,
	primary key (id)
);

-- 車両オプション (what a vehicle can be fitted with; m_vehicle_items_option says which vehicle has which), in their
-- order; deleted ones keep their row.
create table if not exists m_vehicle_option (
	id int not null auto_increment,
	summary varchar(255) null,
	order_no int null,
	sakujo_flg tinyint not null default 0,
	primary key (id)
);
