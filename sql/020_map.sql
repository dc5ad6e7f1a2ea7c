-- Map, route and area price settings (part 016, Belmeren.dss.Map) and the 23 wards of Tokyo.
-- The URLs point at the stand-in server in stubs/MapServer, which .ci/run and the tests start on
-- 127.0.0.1:18089. Tables m_system (SystemInfo) and item come from 010_system.sql.
--   MapServerURL: map view, place search and route server (stubs/MapServer)
--   AreaPriceURL: area price server (stubs/MapServer)
--   IsUseAreaPrice: map searches ask the area price server
--   IsSearchDisplayedAddressNumber: addresses are looked up with their house numbers
--   IsSearchDoubleRoute: one route search, by the configured priority
--   RouteConfigCalcMethod: route priority: 1 time, 2 distance
--   RouteConfigFerry: ferries off
--   RouteConfigStartingPoint: start: 1 on an ordinary road, 2 on the highway between prefectures
--   RouteConfigUseTollway: tollways on
--   UseVICS: no traffic information
--   ThroughAddressValidator: addresses are checked against the place search server

-- SystemInfo reads m_system into a dictionary, which a repeated search_key breaks: these keys are
-- owned here.
delete from m_system where search_key in ('MapServerURL', 'AreaPriceURL', 'IsUseAreaPrice', 'IsSearchDisplayedAddressNumber', 'IsSearchDoubleRoute', 'RouteConfigCalcMethod', 'RouteConfigFerry', 'RouteConfigStartingPoint', 'RouteConfigUseTollway', 'UseVICS', 'ShowUseVICS', 'UseAllowedMinutes', 'AllowedMinutes', 'ShowMapRoutePropertiesInfo', 'ThroughAddressValidator');

insert into m_system (search_key, value) values
    ('MapServerURL', 'http://127.0.0.1:18089/map/'),
    ('AreaPriceURL', 'http://127.0.0.1:18089/area/price'),
    ('IsUseAreaPrice', '1'),
    ('IsSearchDisplayedAddressNumber', '1'),
    ('IsSearchDoubleRoute', '0'),
    ('RouteConfigCalcMethod', '1'),
    ('RouteConfigFerry', '0'),
    ('RouteConfigStartingPoint', '1'),
    ('RouteConfigUseTollway', 'True'),
    ('UseVICS', '0'),
    ('ShowUseVICS', '0'),
    ('UseAllowedMinutes', '0'),
    ('AllowedMinutes', '0'),
    ('ShowMapRoutePropertiesInfo', '0'),
    ('ThroughAddressValidator', '0');

-- In23CityValidator: an address lies in the 23 wards when it begins with one of these values.
delete from item where id = 2;

insert into item (id, sub_id, value) values
    (2, 1, '東京都千代田区'),
    (2, 2, '東京都中央区'),
    (2, 3, '東京都港区'),
    (2, 4, '東京都新宿区'),
    (2, 5, '東京都文京区'),
    (2, 6, '東京都台東区'),
    (2, 7, '東京都墨田区'),
    (2, 8, '東京都江東区'),
    (2, 9, '東京都品川区'),
    (2, 10, '東京都目黒区'),
    (2, 11, '東京都大田区'),
    (2, 12, '東京都世田谷区'),
    (2, 13, '東京都渋谷区'),
    (2, 14, '東京都中野区'),
    (2, 15, '東京都杉並区'),
    (2, 16, '東京都豊島区'),
    (2, 17, '東京都北区'),
    (2, 18, '東京都荒川区'),
    (2, 19, '東京都板橋区'),
    (2, 20, '東京都練馬区'),
    (2, 21, '東京都足立区'),
    (2, 22, '東京都葛飾区'),
    (2, 23, '東京都江戸川区');
