-- Stands in for the center server's database: schema and sample data of the Lanletra stand-in
-- (stubs/Lanletra.vb), loaded into a fresh SQLite database file. Text keys compare without case,
-- as the server's collation does. GIS layers are rows of [Layers]; [shape] holds the part text
-- x,y,x,y... (longitude, latitude) with parts joined by ":".

CREATE TABLE [Users] ([account] TEXT PRIMARY KEY COLLATE NOCASE, [ingroup] TEXT COLLATE NOCASE, [name] TEXT);
CREATE TABLE [Group_Programs] ([id] INTEGER PRIMARY KEY, [program] TEXT COLLATE NOCASE, [ingroup] TEXT COLLATE NOCASE);
CREATE TABLE [Members] ([member_id] INTEGER PRIMARY KEY, [code] TEXT UNIQUE COLLATE NOCASE, [name] TEXT);
CREATE TABLE [User_Members] ([account] TEXT COLLATE NOCASE, [member_id] INTEGER, [read_only] BIT);
CREATE TABLE [States] ([st] TEXT PRIMARY KEY, [state] TEXT COLLATE NOCASE);
CREATE TABLE [Counties] ([st] TEXT, [co] TEXT, [county] TEXT COLLATE NOCASE, PRIMARY KEY ([st], [co]));
CREATE TABLE [Polygons] ([polygon] INTEGER PRIMARY KEY, [name] TEXT COLLATE NOCASE, [st] TEXT, [co] TEXT, [map] TEXT);
CREATE TABLE [Polygon_Members] ([polygon] INTEGER, [member_id] INTEGER, [gridlet] INTEGER DEFAULT 255, [birth] DATETIME, [death] DATETIME,
    PRIMARY KEY ([polygon], [member_id], [gridlet]));
CREATE TABLE [Member_Polygon_Remarks] ([polygon] INTEGER, [member_id] INTEGER, [remark] TEXT, PRIMARY KEY ([polygon], [member_id]));
CREATE TABLE [Shapes] ([polygon_id] INTEGER PRIMARY KEY, [member_id] INTEGER, [st] TEXT, [co] TEXT, [name] TEXT, [remark] TEXT DEFAULT '',
    [birth] DATETIME, [death] DATETIME NOT NULL, [lat_min] FLOAT, [long_min] FLOAT, [lat_max] FLOAT, [long_max] FLOAT, [sequence_count] INTEGER);
CREATE TABLE [Shape_Vertices] ([polygon_id] INTEGER, [sequence] INTEGER, [lat1] FLOAT, [long1] FLOAT, [lat2] FLOAT, [long2] FLOAT, [lat3] FLOAT, [long3] FLOAT,
    [lat4] FLOAT, [long4] FLOAT, [lat5] FLOAT, [long5] FLOAT, [lat6] FLOAT, [long6] FLOAT, [lat7] FLOAT, [long7] FLOAT, [lat8] FLOAT, [long8] FLOAT, [lat9] FLOAT, [long9] FLOAT);
CREATE TABLE [Locks] ([lock] TEXT PRIMARY KEY COLLATE NOCASE, [owner] TEXT COLLATE NOCASE, [expires] INTEGER);
CREATE TABLE [Layers] ([layer] TEXT COLLATE NOCASE, [state] TEXT COLLATE NOCASE, [county] TEXT COLLATE NOCASE, [name] TEXT COLLATE NOCASE, [fullname] TEXT COLLATE NOCASE, [fename] TEXT COLLATE NOCASE,
    [cfcc2] TEXT, [isalt] TEXT, [fraddl] INTEGER, [toaddl] INTEGER, [fraddr] INTEGER, [toaddr] INTEGER, [number] TEXT, [quad] TEXT, [shape] TEXT);

-- JSMITH may run the program (group ADMIN); GUEST's group is not authorised.
INSERT INTO [Users] VALUES ('JSMITH', 'ADMIN', 'John Smith'), ('GUEST', 'PUBLIC', 'Guest');
INSERT INTO [Group_Programs] VALUES (1, 'Member Grid Maintenance', 'ADMIN');
INSERT INTO [Members] VALUES (1, 'ACME', 'Acme Gas Company'), (2, 'BELL', 'Bell Telephone'), (3, 'CITYW', NULL);
INSERT INTO [User_Members] VALUES ('JSMITH', 1, 0), ('JSMITH', 2, 1), ('GUEST', 1, 1);

INSERT INTO [States] VALUES ('12', 'FL');
INSERT INTO [Counties] VALUES ('12', '019', 'CLAY'), ('12', '109', 'ST JOHNS');

-- Grids: four in each county; CLAY repeats CL2A.
INSERT INTO [Polygons] VALUES (1, 'SJ1A', '12', '109', 'QM1'), (2, 'SJ1B', '12', '109', 'QM1'), (3, 'SJ2A', '12', '109', 'QM1'), (4, 'SJ2B', '12', '109', 'QM1'),
    (5, 'CL1A', '12', '019', 'QM1'), (6, 'CL1B', '12', '019', 'QM1'), (7, 'CL2A', '12', '019', 'QM1');

-- ACME: SJ1A active, SJ1B expired, SJ2A future, CL1A active; BELL: SJ2B active, gridlet 12 of SJ1A.
INSERT INTO [Polygon_Members] VALUES (1, 1, 255, '2020-01-01 00:00:00', '2050-01-01 15:00:00'), (2, 1, 255, '2019-01-01 00:00:00', '2021-06-30 00:00:00'),
    (3, 1, 255, '2040-01-01 00:00:00', '2050-01-01 15:00:00'), (5, 1, 255, '2020-01-01 00:00:00', '2050-01-01 15:00:00'),
    (4, 2, 255, '2021-03-01 00:00:00', '2050-01-01 15:00:00'), (1, 2, 12, '2021-03-01 00:00:00', '2050-01-01 15:00:00');
INSERT INTO [Member_Polygon_Remarks] VALUES (1, 1, 'Main gas line'), (4, 2, 'Fiber route');

-- Member polygons of ACME, one in each county.
INSERT INTO [Shapes] VALUES (101, 1, '12', '109', 'PUMP STATION', 'Fenced site', '2020-01-01 00:00:00', '2050-01-01 15:00:00', 29.95, -81.5, 30.0, -81.45, 1),
    (102, 1, '12', '019', 'VALVE YARD', '', '2020-01-01 00:00:00', '2050-01-01 15:00:00', 30.05, -81.9, 30.1, -81.85, 1);
INSERT INTO [Shape_Vertices] VALUES (101, 1, 29.95, -81.5, 29.95, -81.45, 30.0, -81.45, 30.0, -81.5, 29.95, -81.5, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL),
    (102, 1, 30.05, -81.9, 30.05, -81.85, 30.1, -81.85, 30.1, -81.9, 30.05, -81.9, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL);

-- County outlines, places, minor civil divisions and grid cells.
INSERT INTO [Layers] ([layer], [state], [county], [name], [shape]) VALUES
    ('County', 'FL', 'ST. JOHNS', 'ST JOHNS', '-81.6,29.7,-81.2,29.7,-81.2,30.1,-81.6,30.1,-81.6,29.7'),
    ('County', 'FL', 'CLAY', 'CLAY', '-82,29.8,-81.6,29.8,-81.6,30.2,-82,30.2,-82,29.8'),
    ('Places', 'FL', 'ST. JOHNS', 'ST AUGUSTINE', '-81.4,29.85,-81.3,29.85,-81.3,29.95,-81.4,29.95,-81.4,29.85:-81.36,29.89,-81.34,29.89,-81.34,29.91,-81.36,29.91,-81.36,29.89'),
    ('Places', 'FL', 'ST. JOHNS', 'PONTE VEDRA', '-81.45,30.02,-81.35,30.02,-81.35,30.08,-81.45,30.08,-81.45,30.02'),
    ('Places', 'FL', 'CLAY', 'GREEN COVE SPRINGS', '-81.72,29.95,-81.65,29.95,-81.65,30.02,-81.72,30.02,-81.72,29.95'),
    ('mcds', 'FL', 'ST. JOHNS', 'DISTRICT 1', '-81.6,29.7,-81.2,29.7,-81.2,30.1,-81.6,30.1,-81.6,29.7'),
    ('Grids', 'FL', 'ST. JOHNS', 'SJ1A', '-81.6,29.9,-81.4,29.9,-81.4,30.1,-81.6,30.1,-81.6,29.9'),
    ('Grids', 'FL', 'ST. JOHNS', 'SJ1B', '-81.4,29.9,-81.2,29.9,-81.2,30.1,-81.4,30.1,-81.4,29.9'),
    ('Grids', 'FL', 'ST. JOHNS', 'SJ2A', '-81.6,29.7,-81.4,29.7,-81.4,29.9,-81.6,29.9,-81.6,29.7'),
    ('Grids', 'FL', 'ST. JOHNS', 'SJ2B', '-81.4,29.7,-81.2,29.7,-81.2,29.9,-81.4,29.9,-81.4,29.7'),
    ('Grids', 'FL', 'CLAY', 'CL1A', '-82,30,-81.8,30,-81.8,30.2,-82,30.2,-82,30'),
    ('Grids', 'FL', 'CLAY', 'CL1B', '-81.8,30,-81.6,30,-81.6,30.2,-81.8,30.2,-81.8,30'),
    ('Grids', 'FL', 'CLAY', 'CL2A', '-82,29.8,-81.8,29.8,-81.8,30,-82,30,-82,29.8'),
    ('Grids', 'FL', 'CLAY', 'CL2A', '-81.8,29.8,-81.6,29.8,-81.6,30,-81.8,30,-81.8,29.8');

-- Roads that cross, with CFCC codes and address ranges (none on OAK LN's first segment); CLAY's also
-- as its migration layer, which has two new roads of its own.
INSERT INTO [Layers] ([layer], [state], [county], [fullname], [fename], [cfcc2], [isalt], [fraddl], [toaddl], [fraddr], [toaddr], [shape]) VALUES
    ('roads', 'FL', 'ST. JOHNS', 'I 95', 'I 95', 'A1', 'False', 0, 0, 0, 0, '-81.5,29.7,-81.48,29.9,-81.45,30.1'),
    ('roads', 'FL', 'ST. JOHNS', 'SR 16', 'SR 16', 'A2', 'False', 100, 998, 101, 999, '-81.6,29.92,-81.4,29.92,-81.3,29.9'),
    ('roads', 'FL', 'ST. JOHNS', 'CR 210', 'CR 210', 'A3', 'False', 1000, 1998, 1001, 1999, '-81.6,30.04,-81.3,30.04'),
    ('roads', 'FL', 'ST. JOHNS', 'MAIN ST', 'MAIN', 'A4', 'False', 100, 198, 101, 199, '-81.39,29.895,-81.31,29.895'),
    ('roads', 'FL', 'ST. JOHNS', 'KING ST', 'KING', 'A4', 'False', 200, 298, 201, 299, '-81.35,29.86,-81.35,29.94'),
    ('roads', 'FL', 'ST. JOHNS', 'KING STREET EXT', 'KING', 'A4', 'True', 300, 398, 301, 399, '-81.35,29.94,-81.35,29.97'),
    ('roads', 'FL', 'ST. JOHNS', 'OAK LN', 'OAK', 'A4', 'False', NULL, NULL, NULL, NULL, '-81.58,29.75,-81.55,29.75'),
    ('roads', 'FL', 'ST. JOHNS', 'OAK LN', 'OAK', 'A4', 'False', 1, 99, 2, 100, '-81.55,29.75,-81.52,29.75'),
    ('roads', 'FL', 'CLAY', 'US 17', 'US 17', 'A2', 'False', 0, 0, 0, 0, '-81.7,29.8,-81.68,30.2'),
    ('roads', 'FL', 'CLAY', 'WALNUT ST', 'WALNUT', 'A4', 'False', 100, 198, 101, 199, '-81.72,29.99,-81.65,29.99'),
    ('tgr12019lkA_new', 'FL', 'CLAY', 'US 17', 'US 17', 'A2', 'False', 0, 0, 0, 0, '-81.7,29.8,-81.68,30.2'),
    ('tgr12019lkA_new', 'FL', 'CLAY', 'WALNUT ST', 'WALNUT', 'A4', 'False', 100, 198, 101, 199, '-81.72,29.99,-81.65,29.99'),
    ('tgr12019lkA_new', 'FL', 'CLAY', 'CR 209', 'CR 209', 'A3', 'False', 100, 198, 101, 199, '-81.81,30.005,-81.8,30.005'),
    ('tgr12019lkA_new', 'FL', 'CLAY', 'PINE ST', 'PINE', 'A4', 'False', 100, 198, 101, 199, '-81.815,29.995,-81.785,29.995');

-- Statewide township/range layers (defaultstate UT) and LORVEMEX quads.
INSERT INTO [Layers] ([layer], [state], [county], [name], [number], [quad], [shape]) VALUES
    ('UT_TR.shp', 'FL', 'all', 'T7S R29E', NULL, NULL, '-81.6,29.7,-81.4,29.7,-81.4,30.1,-81.6,30.1,-81.6,29.7'),
    ('UT_TR.shp', 'FL', 'all', 'T7S R30E', NULL, NULL, '-81.4,29.7,-81.2,29.7,-81.2,30.1,-81.4,30.1,-81.4,29.7'),
    ('UT_TRS.shp', 'FL', 'all', '12', NULL, NULL, '-81.6,29.9,-81.4,29.9,-81.4,30.1,-81.6,30.1,-81.6,29.9'),
    ('UT_TRS.shp', 'FL', 'all', '13', NULL, NULL, '-81.6,29.7,-81.4,29.7,-81.4,29.9,-81.6,29.9,-81.6,29.7'),
    ('lorvemex12109quad', 'FL', 'ST. JOHNS', 'ST AUGUSTINE', '101', 'NE', '-81.4,29.9,-81.2,29.9,-81.2,30.1,-81.4,30.1,-81.4,29.9'),
    ('lorvemex12109quad', 'FL', 'ST. JOHNS', 'ST AUGUSTINE', '101', 'SE', '-81.4,29.7,-81.2,29.7,-81.2,29.9,-81.4,29.9,-81.4,29.7'),
    ('lorvemex12019quad', 'FL', 'CLAY', 'GREEN COVE', '201', 'NW', '-82,30,-81.8,30,-81.8,30.2,-82,30.2,-82,30');
