-- System settings, divisions, operators and menus: what sign-in and the navigator read.
create table m_system (
	id int not null auto_increment primary key,
	search_key varchar(100) not null unique,
	value text,
	system_comment varchar(255)
);

-- Shared lists: id is the list (24 = prefectures, 33 = authorities), sub_id the entry.
create table item (
	id int not null,
	sub_id int not null,
	value varchar(255),
	order_no int not null default 0,
	primary key (id, sub_id)
);

create table m_division (
	id int not null primary key,
	division_code varchar(10) not null unique,
	division_mei varchar(100) not null default '',
	prefix_name varchar(100) not null default ''
);

create table m_operator (
	id int not null auto_increment primary key,
	division_id int not null,
	operator_code varchar(20) not null default '',
	operator_mei varchar(100) not null default '',
	operator_mei_kana varchar(100) not null default '',
	login_id varchar(50) not null,
	password varchar(100) not null,
	map_login_id varchar(50) not null default '',
	map_password varchar(100) not null default '',
	group_id int not null default 0,
	authority_id int not null default 0,
	authorities int not null default 0,
	menu_id int not null default 1,
	sakujo_flg tinyint not null default 0,
	unique (division_id, login_id)
);

create table m_operator_sender (
	operator_id int not null primary key,
	info text
);

create table d_mac (
	operator_id int not null primary key,
	mac_address varchar(50) not null default ''
);

create table m_menu_element (
	element_id int not null primary key,
	button_caption varchar(100),
	authorities int not null default 0
);

create table m_menu_list (
	menu_id int not null,
	element_id int not null,
	exec tinyint not null default 0,
	next_menu_id int not null default 0,
	order_id int not null default 0,
	primary key (menu_id, element_id)
);

insert into m_system (search_key, value, system_comment) values
	('ApplicationName', '', 'アプリケーション名（空なら既定の名前）'),
	('DefaultPref', '東京都', '既定の都道府県'),
	('ZeiType', 'outside', '消費税の区分（inside: 内税）'),
	('TaxRoundType', 'floor', '消費税の端数処理（floor/ceil/round）'),
	('IsValidateAccountDate', '0', '請求日の補完を行わない'),
	('DefaultAccountDateType', '0', '既定の請求日'),
	('TaxRateUrl', 'http://127.0.0.1:18089/sys/getTax.php?search=', '消費税率サービス（stubs/MapServer）'),
	('TaxInclusiveUrl', 'http://127.0.0.1:18089/sys/getInclusive.php?search={0}&price={1}', '内税額サービス（stubs/MapServer）'),
	('NavigatorInfoUrl', 'http://127.0.0.1:18089/info', 'ナビゲータのお知らせ（stubs/MapServer）');

insert into item (id, sub_id, value, order_no) values
	(24, 1, '北海道', 1),
	(24, 2, '青森県', 2),
	(24, 3, '岩手県', 3),
	(24, 4, '宮城県', 4),
	(24, 5, '秋田県', 5),
	(24, 6, '山形県', 6),
	(24, 7, '福島県', 7),
	(24, 8, '茨城県', 8),
	(24, 9, '栃木県', 9),
	(24, 10, '群馬県', 10),
	(24, 11, '埼玉県', 11),
	(24, 12, '千葉県', 12),
	(24, 13, '東京都', 13),
	(24, 14, '神奈川県', 14),
	(24, 15, '新潟県', 15),
	(24, 16, '富山県', 16),
	(24, 17, '石川県', 17),
	(24, 18, '福井県', 18),
	(24, 19, '山梨県', 19),
	(24, 20, '長野県', 20),
	(24, 21, '岐阜県', 21),
	(24, 22, '静岡県', 22),
	(24, 23, '愛知県', 23),
	(24, 24, '三重県', 24),
	(24, 25, '滋賀県', 25),
	(24, 26, '京都府', 26),
	(24, 27, '大阪府', 27),
	(24, 28, '兵庫県', 28),
	(24, 29, '奈良県', 29),
	(24, 30, '和歌山県', 30),
	(24, 31, '鳥取県', 31),
	(24, 32, '島根県', 32),
	(24, 33, '岡山県', 33),
	(24, 34, '広島県', 34),
	(24, 35, '山口県', 35),
	(24, 36, '徳島県', 36),
	(24, 37, '香川県', 37),
	(24, 38, '愛媛県', 38),
	(24, 39, '高知県', 39),
	(24, 40, '福岡県', 40),
	(24, 41, '佐賀県', 41),
	(24, 42, '長崎県', 42),
	(24, 43, '熊本県', 43),
	(24, 44, '大分県', 44),
	(24, 45, '宮崎県', 45),
	(24, 46, '鹿児島県', 46),
	(24, 47, '沖縄県', 47),
	(33, 1, '受注管理', 1),
	(33, 2, '配車管理', 2),
	(33, 3, '請求管理', 3),
	(33, 9, '管理者', 4);

-- The first sign-in: division 0001, user admin, password admin, every authority (127).
insert into m_division (id, division_code, division_mei, prefix_name) values (1, '0001', '本社', '');
insert into m_operator (id, division_id, operator_code, operator_mei, operator_mei_kana, login_id, password, authority_id, authorities, menu_id)
	values (1, 1, '0001', '管理者', 'カンリシャ', 'admin', 'admin', 9, 127, 1);

insert into m_menu_element (element_id, button_caption, authorities) values
	(11000, '受注管理', 1),
	(12000, '配車管理', 2),
	(13000, '請求管理', 4),
	(19000, 'マスター管理', 96),
	(11010, '受注入力', 1),
	(11011, '受注入力（新）', 1),
	(11014, '受注入力（標準）', 1),
	(11020, '受注一覧', 1),
	(11030, '受注入力（履歴）', 1),
	(11040, '顧客一覧', 1),
	(11070, '受注ドライバー', 1),
	(12010, '配送情報', 2),
	(12020, '配送状況', 2),
	(12011, 'ドライバー', 2),
	(12012, 'ドライバー出勤', 2),
	(12013, '車両検索', 2),
	(12014, '請求書同封設定', 2),
	(12015, 'ドライバーグループ', 2),
	(12016, '交通情報', 2),
	(13010, '請求検索', 4),
	(13020, '請求履歴検索', 4),
	(13030, '請求合計検索', 4),
	(19010, '顧客グループ', 32),
	(19020, '顧客一覧', 32),
	(19030, 'オペレータ編集', 64),
	(19040, 'ドライバー一覧', 32),
	(19050, '待機場所', 32),
	(19060, '配送パターン', 32),
	(19070, 'オプション料金', 32),
	(19075, '資材', 32),
	(19080, '定期配送', 32),
	(19090, 'システム設定', 64),
	(19091, 'オペレータ一覧', 64);

insert into m_menu_list (menu_id, element_id, exec, next_menu_id, order_id) values
	(1, 11000, 0, 11, 0),
	(1, 12000, 0, 12, 1),
	(1, 13000, 0, 13, 2),
	(1, 19000, 0, 19, 9),
	(11, 11010, 1, 0, 4),
	(11, 11011, 1, 0, 5),
	(11, 11014, 1, 0, 6),
	(11, 11020, 1, 0, 7),
	(11, 11030, 1, 0, 8),
	(11, 11040, 1, 0, 9),
	(11, 11070, 1, 0, 10),
	(12, 12010, 1, 0, 11),
	(12, 12020, 1, 0, 12),
	(12, 12011, 1, 0, 13),
	(12, 12012, 1, 0, 14),
	(12, 12013, 1, 0, 15),
	(12, 12014, 1, 0, 16),
	(12, 12015, 1, 0, 17),
	(12, 12016, 1, 0, 18),
	(13, 13010, 1, 0, 19),
	(13, 13020, 1, 0, 20),
	(13, 13030, 1, 0, 21),
	(19, 19010, 1, 0, 22),
	(19, 19020, 1, 0, 23),
	(19, 19030, 1, 0, 24),
	(19, 19040, 1, 0, 25),
	(19, 19050, 1, 0, 26),
	(19, 19060, 1, 0, 27),
	(19, 19070, 1, 0, 28),
	(19, 19075, 1, 0, 29),
	(19, 19080, 1, 0, 30),
	(19, 19090, 1, 0, 31),
	(19, 19091, 1, 0, 32);
