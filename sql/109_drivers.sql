-- Part 009 (drivers' bills and allowances): the columns its queries read and write, and the menu entries of its screens,
-- under the drivers' pay menu 15000.

-- A driver's bill as submitted (DriverBillRegister), its payment (DriverBillHistory/DriverBillHistories).
alter table d_seikyuu_rider add column if not exists rider_id int null;
alter table d_seikyuu_rider add column if not exists submit_date datetime null;
alter table d_seikyuu_rider add column if not exists begin_date datetime null;
alter table d_seikyuu_rider add column if not exists end_date datetime null;
alter table d_seikyuu_rider add column if not exists contract_base decimal(15,2) null;
alter table d_seikyuu_rider add column if not exists agreed_discount_rate decimal(15,3) null;
alter table d_seikyuu_rider add column if not exists agreed_discount decimal(15,2) null;
alter table d_seikyuu_rider add column if not exists allowance1 decimal(15,2) null;
alter table d_seikyuu_rider add column if not exists allowance2 decimal(15,2) null;
alter table d_seikyuu_rider add column if not exists discount1 decimal(15,2) null;
alter table d_seikyuu_rider add column if not exists discount2 decimal(15,2) null;
alter table d_seikyuu_rider add column if not exists discount3 decimal(15,2) null;
alter table d_seikyuu_rider add column if not exists discount4 decimal(15,2) null;
alter table d_seikyuu_rider add column if not exists deduction decimal(15,2) null;
alter table d_seikyuu_rider add column if not exists adjustment decimal(15,2) null;
alter table d_seikyuu_rider add column if not exists tax_rate decimal(15,3) null;
alter table d_seikyuu_rider add column if not exists memo text null;
alter table d_seikyuu_rider add column if not exists pay_memo text null;
alter table d_seikyuu_rider add column if not exists is_paid tinyint(1) not null default 0;
alter table d_seikyuu_rider add column if not exists payment_date datetime null;
alter table d_seikyuu_rider add column if not exists driver_type int null;
alter table d_seikyuu_rider add column if not exists regist_date datetime null;
alter table d_seikyuu_rider add column if not exists regist_operator_id int null;
alter table d_seikyuu_rider add column if not exists update_date datetime null;
alter table d_seikyuu_rider add column if not exists update_operator_id int null;

-- The home deliveries a driver carried on a slip (what the driver is paid for them), read when the system uses home delivery.
create table if not exists d_denpyou_driver_takuhaibin (
	id int not null auto_increment,
	denpyou_id int not null,
	sitabarai decimal(15,2) null,
	count int null,
	primary key (id)
);

insert ignore into m_menu_element (element_id, button_caption, authorities) values
	(15010, '下払請求検索', 8),
	(15011, '下払請求検索(2)', 8),
	(15020, '下払請求取消変更', 8),
	(15021, '下払請求取消変更(2)', 8),
	(15040, '乗務員手当', 8),
	(15050, '手当一覧', 8);

insert ignore into m_menu_list (menu_id, element_id, exec, next_menu_id, order_id) values
	(15, 15010, 1, 0, 60),
	(15, 15011, 1, 0, 61),
	(15, 15020, 1, 0, 62),
	(15, 15021, 1, 0, 63),
	(15, 15040, 1, 0, 64),
	(15, 15050, 1, 0, 65);
