-- Part 007 (master: customer groups, customers, branches, standby places, regular orders).

-- Branches are registered, updated and deleted from the branch master screen (Branch in Belmeren.Mivetia.Common).
alter table m_branch add column if not exists regist_date datetime null;
alter table m_branch add column if not exists regist_operator_id int null;
alter table m_branch add column if not exists update_date datetime null;
alter table m_branch add column if not exists update_operator_id int null;

-- The branch master's menu entry (the other master entries are in 010_system.sql).
insert ignore into m_menu_element (element_id, button_caption, authorities) values
	(19025, '営業所', 32);

insert ignore into m_menu_list (menu_id, element_id, exec, next_menu_id, order_id) values
	(19, 19025, 1, 0, 60);
