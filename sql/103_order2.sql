-- Part 003 (order entry): the settings, menu rows and columns its screens read.

-- Settings the order entry screens read (m_system is made in 010_system.sql).
insert ignore into m_system (search_key, value, system_comment) values
	('RequiredCustomerKana', '0', '顧客名カナを必須にする (1) か'),
	('RequiredCustomerName', '1', '顧客名を必須にする (1) か'),
	('IsCopyAccountNote', '1', '履歴から伝票を写すとき請求備考も写す (1) か'),
	('IsCopyOrderNote', '1', '履歴から伝票を写すとき伝票備考も写す (1) か');

-- The person who received the goods at a stop is a name (the order register writes text into it).
alter table d_denpyou_kokyaku modify column receipt_person varchar(255) null;

-- The transport request's pickup time and note are text (RequestTranporter writes them as strings).
alter table d_denpyou_request_transport modify column receipt_appoint varchar(255) null;
alter table d_denpyou_request_transport modify column receipt_note text null;
