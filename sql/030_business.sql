-- Business data of parts 001 and 021: customers, orders (slips) and their customers, charges, drivers, regulars,
-- bills, prices, vehicles, materials and home deliveries; names exactly as the code's SQL has them.
-- m_system, item and m_operator come from 010_system.sql; this file adds the rows the business classes read.

create table m_kokyaku (
	id int not null auto_increment,
	account_id int null,
	kokyaku_code varchar(20) null,
	kaisha_code varchar(20) null,
	kokyaku_mei varchar(255) null,
	kokyaku_mei_kana varchar(255) null,
	shiten_mei varchar(255) null,
	busho_mei varchar(255) null,
	tantousha_mei varchar(255) null,
	yuubin_bangou varchar(10) null,
	juusho1_id int null,
	juusho2 varchar(255) null,
	juusho3 varchar(255) null,
	fax varchar(20) null,
	eigyou_tantou_mei varchar(255) null,
	bikou text null,
	memo text null,
	default_pattern_id int null,
	regist_date datetime null,
	regist_operator_id int null,
	update_date datetime null,
	update_operator_id int null,
	kakutei_flg tinyint not null default 0,
	sakujo_flg tinyint not null default 0,
	begin_date datetime null,
	end_date datetime null,
	history_search_begin_date datetime null,
	is_seal tinyint(1) not null default 0,
	shiharai_houhou_id tinyint unsigned null,
	shime_bi int null,
	shiharai_bi int null,
	shiharai_site int null,
	furikomi_id tinyint unsigned null,
	shuuryou_houkoku_umu_flg tinyint not null default 0,
	primary key (id), key (kokyaku_code)
);

create table m_kokyaku_tel (
	kokyaku_code varchar(20) not null,
	kokyaku_tel_id int not null,
	tel varchar(20) null,
	primary key (kokyaku_code, kokyaku_tel_id)
);

create table m_kokyaku_mail (
	kokyaku_code varchar(20) not null,
	order_no int not null,
	mail_address varchar(255) null,
	primary key (kokyaku_code, order_no)
);

create table m_kokyaku_kubun (
	kokyaku_code varchar(20) not null,
	kokyaku_kubun_id int not null,
	primary key (kokyaku_code, kokyaku_kubun_id)
);

create table m_kokyaku_takuhaibin (
	kokyaku_id int not null,
	takuhaibin_id int not null,
	is_tax tinyint(1) not null default 0,
	primary key (kokyaku_id, takuhaibin_id)
);

create table m_kokyaku_waribiki (
	kokyaku_id int not null,
	pattern_id int not null,
	waribiki_shiyou_kubun_id tinyint unsigned null,
	waribiki_ritsu decimal(15,3) null,
	waribiki_gaku decimal(15,2) null,
	primary key (kokyaku_id, pattern_id)
);

create table m_kaisha_code (
	kaisha_code varchar(20) not null,
	kaisha_mei varchar(255) null,
	primary key (kaisha_code)
);

create table d_denpyou (
	id int not null auto_increment,
	parent_id int not null default 0,
	denpyou_code varchar(20) null,
	client_id int null,
	client_tantousha_mei varchar(255) null,
	account_id int null,
	account_tantousha_mei varchar(255) null,
	denpyou_status int null,
	denpyou_shubetsu_id int null,
	pattern_id int null,
	seikyuu_kokyaku_kubun_id tinyint unsigned null,
	shiharai_houhou_id tinyint unsigned null,
	cancel_flg tinyint not null default 0,
	sakujo_flg tinyint not null default 0,
	denpyou_bikou text null,
	seikyuu_bikou text null,
	rider_tsuuchi_flg tinyint not null default 0,
	touroku_date datetime null,
	regist_operator_id int null,
	update_date datetime null,
	update_operator_id int null,
	account_date datetime null,
	teikibin_id int null,
	route_config int null,
	tag1 varchar(255) null,
	tag2 varchar(255) null,
	tag3 varchar(255) null,
	tag4 varchar(255) null,
	custom_option varchar(255) null,
	primary key (id), key (denpyou_code)
);

create table d_denpyou_kokyaku (
	denpyou_id int not null,
	kokyaku_id int not null,
	order_no int not null,
	kokyaku_code varchar(20) null,
	kaisha_code varchar(20) null,
	kokyaku_mei varchar(255) null,
	kokyaku_mei_kana varchar(255) null,
	juusho1_id int null,
	juusho2 varchar(255) null,
	juusho3 varchar(255) null,
	shiten_mei varchar(255) null,
	busho_mei varchar(255) null,
	yuubin_bangou varchar(10) null,
	bikou text null,
	tantousha_mei varchar(255) null,
	tel varchar(20) null,
	tachiyori_kubun_id int null,
	yotei_date datetime null,
	reserve_flg tinyint not null default 0,
	arrival_date datetime null,
	kanryou_date datetime null,
	receipt_person varchar(255) null,
	sign_id int null,
	sex_id int null,
	primary key (denpyou_id, kokyaku_id, order_no)
);

create table d_denpyou_kokyaku_packing (
	denpyou_id int not null,
	kokyaku_id int not null,
	order_no int not null,
	packing_id int null,
	packing_count int null,
	weight decimal(15,3) null,
	primary key (denpyou_id, kokyaku_id, order_no)
);

create table d_denpyou_ryoukin (
	denpyou_id int not null,
	ryoukin_kubun_id int not null,
	unit_size decimal(15,3) null,
	price decimal(15,2) null,
	bill_date datetime null,
	bill_no varchar(20) null,
	primary key (denpyou_id, ryoukin_kubun_id)
);

create table d_denpyou_ryoukin_fuka (
	denpyou_id int not null,
	denpyou_ryoukin_fuka_id int not null,
	fuka_ryoukin_kubun_id int null,
	fuka_suuryou_kubun_id int null,
	ryoukin_shubetsu_mei varchar(255) null,
	suuryou decimal(15,3) null,
	tani varchar(255) null,
	tanka decimal(15,2) null,
	kingaku decimal(15,2) null,
	primary key (denpyou_id, denpyou_ryoukin_fuka_id)
);

create table d_denpyou_rider (
	denpyou_id int not null,
	rider_id int not null,
	rider_order_no int not null,
	sales decimal(15,2) null,
	agreed_value decimal(15,2) null,
	extra_charge1 decimal(15,2) null,
	extra_charge2 decimal(15,2) null,
	extra_charge3 decimal(15,2) null,
	extra_charge4 decimal(15,2) null,
	advance decimal(15,2) null,
	rate decimal(15,3) null,
	delivery_date datetime null,
	rider_status int null,
	denpyou_status_begin_date datetime null,
	delivery_status_begin_date datetime null,
	primary key (denpyou_id, rider_order_no)
);

create table d_denpyou_number (
	denpyou_id int not null,
	number varchar(50) null,
	number2 varchar(50) null,
	driver_id int null,
	primary key (denpyou_id)
);

create table d_denpyou_branch (
	denpyou_id int not null,
	branch_id int null,
	primary key (denpyou_id)
);

create table d_denpyou_seeking_car (
	denpyou_id int not null,
	target_driver_group_id int not null default 0,
	seeking_price decimal(15,2) null,
	vehicle_class varchar(50) null,
	is_deleted tinyint(1) not null default 0,
	created_at datetime null,
	created_operator_id int null,
	updated_at datetime null,
	updated_operator_id int null,
	primary key (denpyou_id, target_driver_group_id)
);

create table d_denpyou_takuhaibin (
	id int not null auto_increment,
	denpyou_id int null,
	takuhaibin_id int null,
	count int null,
	unit_price decimal(15,2) null,
	primary key (id), key (denpyou_id)
);

create table d_denpyou_request_transport (
	denpyou_id int not null,
	report_title varchar(255) null,
	issue_date datetime null,
	number varchar(255) null,
	sender_info text null,
	driver_info text null,
	car_number varchar(255) null,
	vehicle varchar(255) null,
	vehicle_count varchar(255) null,
	material varchar(255) null,
	cargo varchar(255) null,
	packing varchar(255) null,
	size_weight varchar(255) null,
	receipt_date datetime null,
	receipt_appoint varchar(255) null,
	receipt_note text null,
	deliver_date datetime null,
	deliver_appoint varchar(255) null,
	deliver_note text null,
	order_note text null,
	primary key (denpyou_id)
);

create table d_rider (
	rider_id int not null,
	rider_kintai_id int null,
	rider_state_id int null,
	rider_standby_id int null,
	rider_standby_confirm_flg tinyint not null default 0,
	rider_state_begin_date date null,
	rider_state_begin_time time null,
	rider_arrival_date date null,
	rider_arrival_time time null,
	rider_standby_direct_date date null,
	rider_standby_direct_time time null,
	primary key (rider_id)
);

create table log_rider_attendance (
	id int not null auto_increment,
	rider_id int null,
	rider_kintai_id int null,
	rider_state_begin_date datetime null,
	created datetime null,
	primary key (id)
);

create table m_rider (
	id int not null auto_increment,
	rider_code varchar(20) null,
	rider_mei varchar(255) null,
	rider_mei_kana varchar(255) null,
	invoice_number varchar(20) null,
	yuubin_bangou varchar(10) null,
	juusho1_id int null,
	juusho2 varchar(255) null,
	juusho3 varchar(255) null,
	tel varchar(20) null,
	fax varchar(20) null,
	cellular_tel varchar(20) null,
	cellular_mail varchar(255) null,
	line_id int null,
	use_line_id tinyint(1) not null default 0,
	use_mail tinyint(1) not null default 0,
	group_id int not null default 0,
	charge_group int null,
	rider_standby_id int null,
	vehicle_mei varchar(255) null,
	vehicle_no varchar(255) null,
	vehicle_mei2 varchar(255) null,
	vehicle_no2 varchar(255) null,
	safety_check_date datetime null,
	contract_date datetime null,
	note text null,
	taishoku_flg tinyint not null default 0,
	tax_included tinyint(1) not null default 0,
	is_exclusive tinyint(1) not null default 0,
	driver_type int null,
	sakujo_flg tinyint not null default 0,
	regist_date datetime null,
	regist_operator_id int null,
	update_date datetime null,
	update_operator_id int null,
	primary key (id)
);

create table m_rider_salary (
	id int not null auto_increment,
	rider_id int null,
	contract_base decimal(15,2) null,
	rate decimal(15,3) null,
	deduction decimal(15,2) null,
	max_daily_wages decimal(15,2) null,
	begin_date datetime null,
	end_date datetime null,
	sakujo_flg tinyint not null default 0,
	regist_date datetime null,
	regist_operator_id int null,
	update_date datetime null,
	update_operator_id int null,
	primary key (id)
);

create table m_rider_payee (
	rider_id int not null,
	account_holder varchar(255) null,
	account_number varchar(20) null,
	bank_code varchar(10) null,
	bank_name varchar(255) null,
	branch_code varchar(10) null,
	branch_name varchar(255) null,
	deposit_type int null,
	primary key (rider_id)
);

create table m_rider_allowance (
	rider_id int not null,
	allowance_id int not null,
	subject_percent decimal(15,3) null,
	default_price decimal(15,2) null,
	primary key (rider_id, allowance_id)
);

create table m_rider_standby (
	id int not null auto_increment,
	standby_locate varchar(255) null,
	order_no int null,
	sakujo_flg tinyint not null default 0,
	primary key (id)
);

create table m_driver_group (
	id int not null auto_increment,
	group_mei varchar(255) null,
	order_no int null,
	is_send_mail tinyint(1) not null default 0,
	is_seeking_car tinyint(1) not null default 0,
	sakujo_flg tinyint not null default 0,
	primary key (id)
);

create table m_allowance (
	allowance_id int not null auto_increment,
	allowance_name varchar(255) null,
	calculate_subject_type int null,
	default_price decimal(15,2) null,
	subject_percent decimal(15,3) null,
	is_tax tinyint(1) not null default 0,
	is_payment int not null default 0,
	note text null,
	priority int null,
	sakujo_flg tinyint not null default 0,
	primary key (allowance_id)
);

create table m_digit (
	value char(1) not null,
	primary key (value)
);

create table b_teikibin (
	id int not null auto_increment,
	title varchar(255) null,
	client_id int null,
	client_tantousha_mei varchar(255) null,
	account_id int null,
	account_tantousha_mei varchar(255) null,
	teikibin_shubetu_id int null,
	pattern_id int null,
	rider_tsuuchi_flg tinyint not null default 0,
	denpyou_bikou text null,
	seikyuu_bikou text null,
	contract_begin_date datetime null,
	contract_end_date datetime null,
	distance decimal(15,3) null,
	price decimal(15,2) null,
	discount decimal(15,2) null,
	youbi int null,
	rider_id int null,
	rider_type int null,
	rider_price decimal(15,2) null,
	start_time varchar(5) null,
	end_time varchar(5) null,
	sakujo_flg tinyint not null default 0,
	regist_date datetime null,
	regist_operator_id int null,
	update_date datetime null,
	update_operator_id int null,
	primary key (id)
);

create table b_teikibin_kokyaku (
	teikibin_id int not null,
	kokyaku_id int not null,
	order_no int not null,
	tantousha_mei varchar(255) null,
	tachiyori_kubun_id int null,
	yotei_time varchar(5) null,
	reserve_flg tinyint not null default 0,
	primary key (teikibin_id, kokyaku_id, order_no)
);

create table d_seikyuu (
	id int not null auto_increment,
	seikyuu_code varchar(20) null,
	account_code varchar(20) null,
	begin_date datetime null,
	end_date datetime null,
	submit_date datetime null,
	pay_plan_date datetime null,
	sakujo_flg tinyint not null default 0,
	regist_date datetime null,
	regist_operator_id int null,
	update_date datetime null,
	update_operator_id int null,
	primary key (id), key (seikyuu_code), key (account_code)
);

create table d_seikyuu_detail (
	id int not null,
	previous_balance decimal(15,2) null,
	previous_receipt decimal(15,2) null,
	previous_adjustment decimal(15,2) null,
	carry_over decimal(15,2) null,
	present_charge decimal(15,2) null,
	tax decimal(15,2) null,
	present_balance decimal(15,2) null,
	balance decimal(15,2) null,
	regist_date datetime null,
	regist_operator_id int null,
	update_date datetime null,
	update_operator_id int null,
	primary key (id)
);

create table d_seikyuu_address (
	seikyuu_id int not null,
	zipcode varchar(10) null,
	address varchar(255) null,
	name varchar(255) null,
	telephone varchar(20) null,
	message text null,
	primary key (seikyuu_id)
);

create table d_seikyuu_to_denpyou (
	seikyuu_id int not null,
	denpyou_id int not null,
	primary key (seikyuu_id, denpyou_id)
);

create table d_seikyuu_driver_allowance (
	id int not null auto_increment,
	seikyuu_id int null,
	driver_id int null,
	allowance_name varchar(255) null,
	calculate_subject_type int null,
	subject_percent decimal(15,3) null,
	price decimal(15,2) null,
	is_tax tinyint(1) not null default 0,
	is_payment int not null default 0,
	primary key (id)
);

create table d_seikyuu_rider (
	id int not null auto_increment,
	sakujo_flg tinyint not null default 0,
	primary key (id)
);

create table d_seikyuu_rider_to_denpyou (
	rider_seikyuu_id int not null,
	denpyou_id int not null,
	primary key (rider_seikyuu_id, denpyou_id)
);

create table s_seikyuu (
	period_begin_date datetime null,
	period_end_date datetime null,
	cutoff_day int null,
	balance_nothing_flg tinyint not null default 0,
	balance_has_flg tinyint not null default 0,
	operation_date datetime null
);

create table m_seikyuu_info (
	id int not null auto_increment,
	name varchar(255) null,
	zip_code varchar(10) null,
	prefecture_id int null,
	address2 varchar(255) null,
	address3 varchar(255) null,
	tel_no varchar(20) null,
	fax_no varchar(20) null,
	bank_account_area1 text null,
	information_area1 text null,
	invoice_number varchar(20) null,
	primary key (id)
);

create table m_seikyuu_info_seal (
	id int not null,
	corporate_seal longblob null,
	primary key (id)
);

create table m_takuhaibin (
	takuhaibin_id int not null auto_increment,
	takuhaibin_mei varchar(255) null,
	tanka decimal(15,2) null,
	tani varchar(255) null,
	sitabarai varchar(255) null,
	is_tax tinyint(1) not null default 0,
	is_tax_sitabarai tinyint(1) not null default 0,
	bikou text null,
	priority int null,
	sakujo_flg tinyint not null default 0,
	primary key (takuhaibin_id)
);

create table m_packing (
	packing_id int not null auto_increment,
	packing_name varchar(255) null,
	sakujo_flg tinyint not null default 0,
	primary key (packing_id)
);

create table m_material (
	material_id int not null auto_increment,
	material_type int null,
	material_name varchar(255) null,
	note text null,
	priority int null,
	sakujo_flg tinyint not null default 0,
	primary key (material_id)
);

create table m_ryoukin_kihon (
	pattern_id int not null,
	ryoukin_kbn_id int not null,
	pattern_name varchar(255) null,
	unit_size decimal(15,3) null,
	price decimal(15,2) null,
	calculate_type tinyint unsigned not null default 0,
	highway_toll_type tinyint unsigned not null default 0,
	primary key (pattern_id, ryoukin_kbn_id)
);

create table m_pattern_color (
	pattern_id int not null,
	color varchar(20) null,
	primary key (pattern_id)
);

create table m_ryoukin_fuka (
	id int not null auto_increment,
	ryoukin_shubetsu_mei varchar(255) null,
	fuka_ryoukin_kubun_id int null,
	fuka_suuryou_kubun_id int null,
	unit_name varchar(255) null,
	price decimal(15,2) null,
	sakujo_flg tinyint not null default 0,
	primary key (id)
);

create table m_area_price (
	id int not null auto_increment,
	pattern_id int not null,
	area_name_1 varchar(50) not null,
	area_name_2 varchar(50) not null,
	price decimal(15,2) null,
	primary key (id), unique key (pattern_id, area_name_1, area_name_2)
);

create table m_distance_price (
	pattern_id int not null,
	distance int not null,
	price decimal(15,2) null,
	is_step tinyint(1) not null default 0,
	step_unit int null,
	primary key (pattern_id, distance)
);

create table m_vehicle (
	id int not null auto_increment,
	code varchar(20) null,
	name varchar(255) null,
	group_id int null,
	vehicle_type_id int null,
	maker varchar(255) null,
	model_number varchar(255) null,
	body_number text null,
	years_model varchar(255) null,
	first_registration varchar(255) null,
	number_home varchar(255) null,
	number_category varchar(255) null,
	number_word varchar(255) null,
	specified_number varchar(255) null,
	length decimal(15,3) null,
	wide decimal(15,3) null,
	height decimal(15,3) null,
	weight decimal(15,3) null,
	capacity decimal(15,3) null,
	fuel varchar(255) null,
	odometer int null,
	inspection_date datetime null,
	purchase_date datetime null,
	purchase_price decimal(15,2) null,
	is_new tinyint(1) not null default 0,
	is_used tinyint(1) not null default 0,
	is_lease tinyint(1) not null default 0,
	is_hire tinyint(1) not null default 0,
	lease_begin_date datetime null,
	lease_end_date datetime null,
	lease_price decimal(15,2) null,
	lease_person varchar(255) null,
	leasing_company_name varchar(255) null,
	leasing_company_telephone varchar(255) null,
	lease_note text null,
	insurance_begin_date datetime null,
	insurance_end_date datetime null,
	insurance_company_name varchar(255) null,
	insurance_company_telephone varchar(255) null,
	insurance_number varchar(255) null,
	insurance_person varchar(255) null,
	insurance_trade_name varchar(255) null,
	insurance_note text null,
	tax decimal(15,2) null,
	weight_tax decimal(15,2) null,
	note text null,
	sakujo_flg tinyint not null default 0,
	regist_date datetime null,
	regist_operator_id int null,
	update_date datetime null,
	update_operator_id int null,
	primary key (id)
);

create table m_vehicle_history (
	id int not null auto_increment,
	vehicle_id int null,
	enter_date datetime null,
	leave_date datetime null,
	place varchar(255) null,
	odometer int null,
	price decimal(15,2) null,
	note text null,
	primary key (id)
);

create table m_vehicle_items_option (
	vehicle_id int not null,
	option_id int not null,
	apply varchar(255) null,
	primary key (vehicle_id, option_id)
);

create table d_mailsend (
	id int not null auto_increment,
	mail_from varchar(255) null,
	mail_to varchar(255) null,
	mail_title varchar(255) null,
	mail_body text null,
	primary key (id)
);

-- Also read by other parts: created here if no earlier file has, with the columns the business classes use.
create table if not exists m_branch (
	id int not null auto_increment,
	primary key (id)
);
alter table m_branch add column if not exists branch_code varchar(20) null;
alter table m_branch add column if not exists branch_name varchar(255) null;

-- Settings the business classes read (the table and its first rows are in 010_system.sql).
insert ignore into m_system (search_key, value, system_comment) values
	('OrderHeadSpot', 'SP', '伝票番号の頭文字（スポット）2文字'),
	('OrderHeadCharter', 'CH', '伝票番号の頭文字（常駐）2文字'),
	('OrderHeadReguler', 'RG', '伝票番号の頭文字（定期便）2文字'),
	('OrderHeadReceipt', 'NK', '伝票番号の頭文字（入金）2文字'),
	('OrderHeadDiscount', 'DC', '伝票番号の頭文字（出精値引）2文字'),
	('OrderHeadClose', 'CL', '伝票番号の頭文字（締め）2文字'),
	('DefReceiptSchduleMinuits', '30', '荷受予定の既定（登録から何分後）'),
	('DefDeliverSchduleMinuits', '60', '荷届予定の既定（荷受予定から何分後）'),
	('CustomerCodeDigitsLength', '8', '顧客コードの桁数'),
	('UseTemporaryTable', '1', '受付検索で一時テーブルを使う'),
	('IsWithCorporation', '0', '法人版'),
	('IsQuaveto', '0', ''),
	('UseHomeDelivery', '0', '宅配便を使う'),
	('UsePackingAndWeight', '0', '荷姿と重量を使う'),
	('IsHiddenIncompleteCustomer', '0', '未確定の顧客を隠す'),
	('IsFilterDriverGroup', '0', 'ドライバーをグループで絞る'),
	('IsVisibleDriverNameOnBillDetail', '0', '請求明細にドライバー名を出す'),
	('IsVisibleTotalTaxOnFooter', '0', '請求書の合計欄に消費税を出す'),
	('UseReceiptAdjustment', '0', '入金の調整額を使う'),
	('IsNarrowSearchCustomerTelephone', '0', '電話番号の前方一致で顧客を絞る'),
	('IsFixedCustomer', '0', '確定済みの顧客だけを検索する'),
	('IsCheckOverrideZipcode', '0', '郵便番号の上書きを確認する'),
	('LockedAgreedValue', '0', '合意額を固定する'),
	('OnlySmartphone', '0', 'ドライバーはスマートフォンだけ'),
	('OrderTag1Name', '', '伝票タグ1の名前'),
	('MailEncryptPrefix', 'BLM', 'メール署名プレフィックス'),
	('MailFrom', 'haisha@belmeren.example', 'メール送信元'),
	('MailSendGateWay', 'http://127.0.0.1:18089/mail/send', 'メール送信APIのURL（stubs/MapServer）'),
	('MailSeekingCar', '', '求車メールのURL'),
	('MailUrl_Delivery', '', '配送メールのURL'),
	('MailUrl_StandBy', '', '待機メールのURL'),
	('MailUrlDeliveryList', '', '配送一覧メールのURL'),
	('DriverLoginUrl', '', 'ドライバーログインのURL'),
	('SmartphoneDelverUrl', '', 'スマートフォン配送のURL'),
	('CompulsionCompletion', '0', '強制完了'),
	('RouteConfigCalcMethod', '1', 'ルート計算の優先（1: 時間、2: 距離）'),
	('RouteConfigFerry', '0', 'フェリーを使う'),
	('RouteConfigStartingPoint', '1', '出発地点（1: 一般道、2: 高速道）'),
	('RouteConfigUseTollway', '0', '有料道路を使う'),
	('DefaultBiller', '1', '請求書発行者の既定（m_seikyuu_info の id）');

-- Lists the business queries join (item.id): 3 slip status, 4 slip type, 14 charge kind, 15 sex, 17 payment way,
-- 19 sign, 20 surcharge tax kind, 21 surcharge amount kind, 29 stop-at kind, 30 transfer, 40 appointed time.
insert ignore into item (id, sub_id, value, order_no) values
	(3, 10, '受付', 1), (3, 15, '求車中', 2), (3, 20, '手配済', 3), (3, 25, '予約', 4), (3, 30, '荷受', 5),
	(3, 40, '配送中', 6), (3, 50, '完了', 7), (3, 60, '確定', 8), (3, 80, '取消', 9),
	(4, 100, 'スポット', 1), (4, 110, '定期便', 2), (4, 111, '定期便(月極)', 3), (4, 120, '常駐', 4),
	(4, 121, '常駐(月極)', 5), (4, 130, '宅配便', 6), (4, 150, '締め伝票', 7), (4, 200, '出精値引', 8), (4, 210, '入金', 9),
	(14, 1, '基本', 1), (14, 2, '割増', 2), (14, 3, '待機', 3), (14, 4, '代行手数料', 4), (14, 5, '取扱', 5),
	(14, 6, '宵積保管料', 6), (14, 7, '立寄', 7), (14, 8, '助手', 8), (14, 9, '付帯', 9), (14, 10, 'その他', 10),
	(14, 11, 'キャンセル', 11), (14, 12, '場外', 12), (14, 13, '高速', 13), (14, 15, '超過(時間)', 15),
	(14, 16, '超過(距離)', 16), (14, 17, '定期便(一度)', 17), (14, 18, '定期便(月極)', 18), (14, 19, '売上小計', 19),
	(14, 21, '配車(外注)', 21), (14, 22, '便運賃(外注)', 22), (14, 23, '高速代(外注)', 23), (14, 24, '宿泊費(外注)', 24),
	(14, 25, '付帯(外注)', 25), (14, 26, 'その他(外注)', 26), (14, 29, '立替小計', 29), (14, 40, '請求先値引', 40),
	(14, 41, '消費税', 41), (14, 42, '値引', 42), (14, 49, '合計', 49),
	(14, 71, '振込', 71), (14, 72, '手数料', 72), (14, 73, '現金', 73), (14, 74, '値引', 74), (14, 75, '手形', 75),
	(14, 76, '相殺', 76), (14, 77, 'その他', 77), (14, 78, '入金合計', 78), (14, 81, '出精値引', 81),
	(15, 0, '不明', 0), (15, 1, '男性', 1), (15, 2, '女性', 2), (15, 9, '適用不能', 9),
	(17, 0, 'なし', 0), (17, 1, '現金', 1), (17, 2, '月極(請求)', 2), (17, 3, '月極(集金)', 3), (17, 4, 'クレジット', 4),
	(17, 5, '後請求', 5), (17, 10, '出精値引', 10), (17, 11, '入金', 11),
	(19, 0, '(選択なし)', 0), (19, 1, '署名', 1), (19, 2, '捺印', 2),
	(20, 1, '課税', 1), (20, 2, '非課税', 2),
	(21, 0, 'なし', 0), (21, 1, '金額', 1), (21, 2, '距離', 2), (21, 3, '時間', 3),
	(29, 1, '荷受', 1), (29, 2, '荷届', 2), (29, 3, '荷受・荷届', 3),
	(30, 0, '(選択なし)', 0), (30, 1, '乗降場', 1), (30, 2, '指示場所', 2), (30, 3, 'その他(備考)', 3), (30, 4, '仮設定', 4),
	(40, 0, '', 0), (40, 1, '時間指定', 1), (40, 2, '午前', 2), (40, 3, '午後', 3);

-- Digits the driver code generator combines (0000 to 9999).
insert into m_digit (value) values ('0'), ('1'), ('2'), ('3'), ('4'), ('5'), ('6'), ('7'), ('8'), ('9');

-- The biller the DefaultBiller setting names (the bill screens select it when they open).
insert ignore into m_seikyuu_info (id, name, prefecture_id) values (1, '本社', 13);
