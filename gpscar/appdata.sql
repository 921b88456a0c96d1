-- appdata.db, the program's database: the build turns this file into appdata.db beside gpscar.exe.
-- Tables and columns are those that the program's SQL reads and writes.

-- system settings: b4 auxiliary judging on (1) / off (0); b23 light play mode (0 choose, 1 random)
CREATE TABLE system_set (set_name TEXT PRIMARY KEY, set_vlues TEXT);
INSERT INTO system_set VALUES ('b4', '0');
INSERT INTO system_set VALUES ('b23', '0');

-- GPS corrections (高级设置)
CREATE TABLE gpswc (gps1 NUMERIC, gps2 NUMERIC, gps3 NUMERIC);
INSERT INTO gpswc VALUES (0, 0, 0);

-- routes and their stops
CREATE TABLE line (a01 INTEGER, linename TEXT, mood INTEGER);
CREATE TABLE line_mx (a01 INTEGER, a0188 INTEGER, gps1 TEXT, gps2 TEXT, mood INTEGER, type TEXT,
  l_index INTEGER, gps3 TEXT, bz1 NUMERIC, bz2 NUMERIC, bz4 INTEGER, bz5 INTEGER, stgps TEXT, endgps TEXT);

-- voice libraries
CREATE TABLE site_class (a21 INTEGER, c_name TEXT, isend INTEGER, ismen BOOLEAN);
INSERT INTO site_class VALUES (2, '语音库2', 1, 1);
INSERT INTO site_class VALUES (3, '语音库3', 1, 0);

-- sites (b1 voice library, b2 announce type, sitewavtype 1 text / 0 sound file)
CREATE TABLE site (a0188 INTEGER, sitename TEXT, sitewav TEXT, sitegps TEXT, sitegps2 TEXT,
  b1 TEXT, b2 TEXT, sitewavtype INTEGER, sitebz TEXT);
-- a site's timed / random / night-light lists
CREATE TABLE site_time (a0188 INTEGER, a02 INTEGER, wav TEXT, mm INTEGER, mx_type TEXT, b1 INTEGER,
  l_name TEXT, l_index INTEGER);

-- light groups, lights, and the lights of each group
CREATE TABLE n_light (bh INTEGER, lh_name TEXT, lh_mood TEXT, lh_type INTEGER);
CREATE TABLE n_light_mx (a02 INTEGER, bh TEXT, wav TEXT, mm INTEGER, mx_type TEXT, b1 TEXT, l_name TEXT,
  l_index INTEGER, lhtype INTEGER, lhbz TEXT);
CREATE TABLE n_light_mx2 (bh INTEGER, a02 INTEGER, l_index INTEGER);

-- judging items, their groups, and the items given to sites
CREATE TABLE judge_group (xh INTEGER, name TEXT, sx INTEGER);
CREATE TABLE judge_wav (bh INTEGER, name TEXT, wav TEXT, text TEXT, text2 TEXT, coufen TEXT, coufen2 TEXT,
  j_default INTEGER, j_order INTEGER, j_group INTEGER, sien INTEGER);
CREATE TABLE site_judge (a03 INTEGER, site_bh INTEGER, judge_id INTEGER, sx INTEGER, isend INTEGER);
CREATE VIEW v_site_judge AS
  SELECT site_judge.site_bh AS a0188, site_judge.judge_id AS bh, judge_wav.name AS jname, site_judge.isend AS isend
  FROM site_judge INNER JOIN judge_wav ON site_judge.judge_id = judge_wav.bh;

-- auxiliary judging rules and their parameter presets
CREATE TABLE judge_auto (judge_id INTEGER, a0188 INTEGER, j_gs TEXT, j_wztype TEXT, j_wz TEXT, j_sql2_is TEXT,
  j_sql2 TEXT, j_wav TEXT, j_type TEXT, j_gps1 TEXT, j_gps2 TEXT, j_km TEXT, j_isend BOOLEAN,
  b1 TEXT, b2 TEXT, b4 TEXT, b6 TEXT);
CREATE TABLE judge_auto_cs (cs_bh TEXT, cs_name TEXT, cs_z TEXT, cs_type TEXT, cs_bz TEXT);
-- presets that 生成 (参数设置) picks from: cs_bh its number (its place in the list), cs_name the rule's
-- name, cs_z the default values (TextBox1, TextBox2, ...), cs_type the kind, cs_bz the 说明
INSERT INTO judge_auto_cs VALUES ('1', '超速', '30,3', '按时', '车速上限(公里/小时),持续秒数');
INSERT INTO judge_auto_cs VALUES ('2', '定点停车', '50,2', '按点', '距站点米数,停车秒数');
INSERT INTO judge_auto_cs VALUES ('3', '连续变道', '100,2', '连续', '距离(米),变道次数');
