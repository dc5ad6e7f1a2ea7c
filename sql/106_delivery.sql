-- Part 006 (delivery: dispatch, deliverers, vehicles, instruction sheets, loading places): its tables, the columns it
-- adds to the order tables, and the menu entries of its screens.

-- Vehicle types the vehicle lists filter by.
create table if not exists m_vehicle_type (
	id int not null auto_increment,
	name varchar(255) null,
	order_no int null,
	sakujo_flg tinyint not null default 0,
	primary key (id)
);

-- Where a vehicle stands while it waits.
create table if not exists d_vehicle (
	vehicle_id int not null,
	place varchar(255) null,
	primary key (vehicle_id)
);

-- What a vehicle ran and earned on an order.
create table if not exists d_denpyou_vehicle (
	denpyou_id int not null,
	vehicle_id int not null,
	distance int null,
	sales decimal(15,2) null,
	primary key (denpyou_id, vehicle_id)
);

-- Driver's instruction sheets (運行指示書): planned and actual stops as JSON.
create table if not exists d_instruction (
	id int not null auto_increment,
	driver_id int null,
	driver_code varchar(20) null,
	driver_name varchar(255) null,
	car_number varchar(255) null,
	car_name varchar(255) null,
	begin_date datetime null,
	end_date datetime null,
	schedule mediumtext null,
	actual_result mediumtext null,
	note text null,
	is_highway_night tinyint(1) not null default 0,
	is_deleted tinyint(1) not null default 0,
	created_at datetime null,
	created_operator_id int null,
	updated_at datetime null,
	updated_operator_id int null,
	primary key (id),
	key (driver_id, begin_date)
);

-- The orders an instruction sheet covers (inserted without a column list: order, sheet, driver).
create table if not exists d_denpyou_instruction (
	denpyou_id int not null,
	instruction_id int not null,
	driver_id int not null,
	primary key (instruction_id, denpyou_id, driver_id)
);

-- Loading and unloading places (入出庫場所) of the instruction sheets.
create table if not exists m_loading_place (
	id int not null auto_increment,
	place_name varchar(255) null,
	place_address varchar(255) null,
	priority int not null default 0,
	primary key (id)
);

-- Seeking-car requests: each row has an id the seeking mail names, whether it was mailed, and the tollway and note
-- of the request.
alter table d_denpyou_seeking_car
	add column if not exists id int not null auto_increment unique key,
	add column if not exists is_sendmail tinyint(1) not null default 0,
	add column if not exists is_tollway tinyint(1) not null default 0,
	add column if not exists tollway_price decimal(15,2) null,
	add column if not exists note text null;

-- The day an allocation is accounted on (the deliverer list counts the jobs of the last 45 days).
alter table d_denpyou_rider
	add column if not exists account_date datetime null;

insert ignore into m_menu_element (element_id, button_caption, authorities) values
	(12091, '完了実績一覧', 2),
	(12301, '運行指示書作成', 2),
	(12302, '運行指示書一覧', 2),
	(12303, '入出庫場所', 2);

insert ignore into m_menu_list (menu_id, element_id, exec, next_menu_id, order_id) values
	(12, 12091, 1, 0, 19),
	(12, 12301, 1, 0, 20),
	(12, 12302, 1, 0, 21),
	(12, 12303, 1, 0, 22);
