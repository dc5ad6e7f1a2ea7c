-- Part 014 (Drivers2: drivers' daily reports, drivers' sales, the payment list): the tables its queries read and write,
-- and the menu entries of its screens.

-- A driver's daily report (DriverReport.Regist/Update, DriverReports.Create): times of the day, meters, breaks as
-- JSON ([{"StartTime":"HH:mm","EndTime":"HH:mm",...}]), the signatures and the daily inspection as JSON.
create table if not exists d_report (
	id int not null auto_increment,
	rider_id int not null,
	report_date date not null,
	start_time time null,
	end_time time null,
	start_distance_meter int null,
	end_distance_meter int null,
	rest text null,
	vehicle_no varchar(255) null,
	memo text null,
	fuel_volume decimal(15,2) null,
	fuel_price decimal(15,2) null,
	tollway_price decimal(15,2) null,
	sign1 varchar(255) null,
	sign2 varchar(255) null,
	sign3 varchar(255) null,
	sign4 varchar(255) null,
	sign5 varchar(255) null,
	inspection text null,
	primary key (id),
	key (rider_id, report_date)
);

-- The daily inspection's check points, in their order (DailyInspections.Create); a report stores the checked keys.
create table if not exists m_daily_inspection (
	`key` varchar(50) not null,
	comment varchar(255) null,
	order_no int not null default 0,
	primary key (`key`)
);


insert ignore into m_menu_element (element_id, button_caption, authorities) values
	(12200, '運転日報一覧', 2),
	(15060, 'ドライバー売上一覧', 8),
	(15071, 'ドライバー支払一覧', 8);

insert ignore into m_menu_list (menu_id, element_id, exec, next_menu_id, order_id) values
	(12, 12200, 1, 0, 70),
	(15, 15060, 1, 0, 71),
	(15, 15071, 1, 0, 72);
