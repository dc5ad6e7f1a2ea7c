-- 021's WPF windows: the tables their view models and data classes read and write beyond 030_business.sql.

-- Transport types offered by the traffic information board (TransportTypes, TransportTypeWindow).
create table m_transport_type (
	id int not null auto_increment,
	transport_type_name varchar(255) null,
	order_no int null,
	sakujo_flg tinyint not null default 0,
	primary key (id)
);

-- Posts of the traffic information board (Posts, TrafficInfoWindow).
create table d_post (
	id int not null auto_increment,
	pattern_id int null,
	operator_name varchar(255) null,
	message text null,
	is_public tinyint(1) not null default 1,
	required int null,
	transport_type_id int null,
	regist_date datetime null,
	sakujo_flg tinyint not null default 0,
	primary key (id)
);

-- The standby place and memo the driver standby window reads and writes on a driver's d_rider row.
alter table d_rider
	add column place varchar(255) null,
	add column memo text null;

-- A driver's LINE id is text (Driver.LineId; the driver edit window registers '' when it has none).
alter table m_rider
	modify line_id varchar(255) null;
