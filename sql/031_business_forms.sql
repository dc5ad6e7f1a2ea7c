-- Columns the master screens of 021 (option prices, standby places, customer groups) read and write
-- beyond sql/030_business.sql: who registered and updated a row and when, and the customer group's
-- contact details, validity and current flag.

alter table m_ryoukin_fuka
	add column if not exists regist_date datetime null,
	add column if not exists regist_operator_id int null,
	add column if not exists update_date datetime null,
	add column if not exists update_operator_id int null;

alter table m_rider_standby
	add column if not exists regist_date datetime null,
	add column if not exists regist_operator_id int null,
	add column if not exists update_date datetime null,
	add column if not exists update_operator_id int null;

alter table m_kaisha_code
	add column if not exists id int not null auto_increment unique first,
	add column if not exists kaisha_mei_kana varchar(255) null,
	add column if not exists yuubin_bangou varchar(10) null,
	add column if not exists juusho1_id int null,
	add column if not exists juusho2 varchar(255) null,
	add column if not exists juusho3 varchar(255) null,
	add column if not exists tel varchar(20) null,
	add column if not exists fax varchar(20) null,
	add column if not exists bikou varchar(1000) null,
	add column if not exists regist_date datetime null,
	add column if not exists regist_operator_id int null,
	add column if not exists update_date datetime null,
	add column if not exists update_operator_id int null,
	add column if not exists current_flg tinyint not null default 1,
	add column if not exists begin_date datetime null,
	add column if not exists end_date datetime null,
	add column if not exists sakujo_flg tinyint not null default 0;
