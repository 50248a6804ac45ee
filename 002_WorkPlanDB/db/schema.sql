-- 勤務配置計画のデータベース (MySQL/MariaDB)。何度流しても既存のデータは消さない。
CREATE DATABASE IF NOT EXISTS wpuser_workplan CHARACTER SET utf8mb4 COLLATE utf8mb4_bin;
CREATE USER IF NOT EXISTS 'wpuser'@'%' IDENTIFIED BY '<DB_PASSWORD>';
GRANT ALL PRIVILEGES ON wpuser_workplan.* TO 'wpuser'@'%';
USE wpuser_workplan;

CREATE TABLE IF NOT EXISTS s_hospital (
  hospital_id VARCHAR(10) NOT NULL, sector_id VARCHAR(10) NOT NULL, hospital_name VARCHAR(100) NOT NULL,
  PRIMARY KEY (hospital_id, sector_id));

CREATE TABLE IF NOT EXISTS m_category (
  category_id VARCHAR(10) NOT NULL PRIMARY KEY, category_name VARCHAR(50) NOT NULL);

CREATE TABLE IF NOT EXISTS m_position (
  hospital_id VARCHAR(10) NOT NULL, sector_id VARCHAR(10) NOT NULL, position_id VARCHAR(10) NOT NULL,
  long_name VARCHAR(50) NOT NULL DEFAULT '', short_name VARCHAR(20) NOT NULL DEFAULT '',
  column_num INT NOT NULL DEFAULT 1, category_id VARCHAR(10) NOT NULL DEFAULT '',
  pm_auto BOOL NOT NULL DEFAULT FALSE, holiday_error BOOL NOT NULL DEFAULT FALSE,
  weekday_error BOOL NOT NULL DEFAULT FALSE, staf_calc_target BOOL NOT NULL DEFAULT FALSE,
  holiday_work BOOL NOT NULL DEFAULT FALSE, substitute_holiday BOOL NOT NULL DEFAULT FALSE,
  night_shift BOOL NOT NULL DEFAULT FALSE, in_night_shift BOOL NOT NULL DEFAULT FALSE,
  out_night_shift BOOL NOT NULL DEFAULT FALSE, night_shift_holiday BOOL NOT NULL DEFAULT FALSE,
  stand_by BOOL NOT NULL DEFAULT FALSE, enabled BOOL NOT NULL DEFAULT TRUE,
  back_color VARCHAR(30) NOT NULL DEFAULT 'White', order_num INT NOT NULL DEFAULT 0,
  PRIMARY KEY (hospital_id, sector_id, position_id));

CREATE TABLE IF NOT EXISTS m_work (
  hospital_id VARCHAR(10) NOT NULL, sector_id VARCHAR(10) NOT NULL, work_id VARCHAR(10) NOT NULL,
  work_name VARCHAR(50) NOT NULL DEFAULT '', cb_position_id VARCHAR(10) NOT NULL DEFAULT '',
  fore_color VARCHAR(30) NOT NULL DEFAULT 'Black', back_color VARCHAR(30) NOT NULL DEFAULT 'White',
  order_num INT NOT NULL DEFAULT 0, enabled BOOL NOT NULL DEFAULT TRUE,
  PRIMARY KEY (hospital_id, sector_id, work_id));

CREATE TABLE IF NOT EXISTS m_staf (
  hospital_id VARCHAR(10) NOT NULL, sector_id VARCHAR(10) NOT NULL, staf_id VARCHAR(10) NOT NULL,
  long_name VARCHAR(50) NOT NULL DEFAULT '', short_name VARCHAR(20) NOT NULL DEFAULT '',
  top_text VARCHAR(50) NOT NULL DEFAULT '', care_target BOOL NOT NULL DEFAULT FALSE,
  order_num INT NOT NULL DEFAULT 0, enabled BOOL NOT NULL DEFAULT TRUE,
  PRIMARY KEY (hospital_id, sector_id, staf_id));

CREATE TABLE IF NOT EXISTS m_emergency (
  hospital_id VARCHAR(10) NOT NULL, sector_id VARCHAR(10) NOT NULL, emergency_id VARCHAR(10) NOT NULL,
  long_name VARCHAR(50) NOT NULL DEFAULT '', short_name VARCHAR(20) NOT NULL DEFAULT '',
  order_num INT NOT NULL DEFAULT 0,
  PRIMARY KEY (hospital_id, sector_id, emergency_id));

CREATE TABLE IF NOT EXISTS m_position_duplicate (
  hospital_id VARCHAR(10) NOT NULL, sector_id VARCHAR(10) NOT NULL,
  row_position_id VARCHAR(10) NOT NULL, column_position_id VARCHAR(10) NOT NULL,
  duplicate_check BOOL NOT NULL DEFAULT FALSE,
  PRIMARY KEY (hospital_id, sector_id, row_position_id, column_position_id));

CREATE TABLE IF NOT EXISTS d_work_plan (
  hospital_id VARCHAR(10) NOT NULL, sector_id VARCHAR(10) NOT NULL, plan_date DATE NOT NULL,
  day_of_week VARCHAR(10) NOT NULL DEFAULT '', am_pm INT NOT NULL, position_id VARCHAR(10) NOT NULL,
  position_num INT NOT NULL, staf_name VARCHAR(50) NOT NULL DEFAULT '', memo VARCHAR(200) NOT NULL DEFAULT '',
  PRIMARY KEY (hospital_id, sector_id, plan_date, am_pm, position_id, position_num));

CREATE TABLE IF NOT EXISTS d_year_plan (
  hospital_id VARCHAR(10) NOT NULL, sector_id VARCHAR(10) NOT NULL, plan_date DATE NOT NULL,
  am_pm INT NOT NULL, staf_name VARCHAR(50) NOT NULL, work_id VARCHAR(10) NOT NULL DEFAULT '',
  position_id VARCHAR(10) NOT NULL DEFAULT '',
  PRIMARY KEY (hospital_id, sector_id, plan_date, am_pm, staf_name));

CREATE TABLE IF NOT EXISTS d_emergency (
  hospital_id VARCHAR(10) NOT NULL, sector_id VARCHAR(10) NOT NULL, emergency_id VARCHAR(10) NOT NULL,
  emergency_date DATE NOT NULL, day_of_week VARCHAR(10) NOT NULL DEFAULT '',
  PRIMARY KEY (hospital_id, sector_id, emergency_id, emergency_date));

CREATE TABLE IF NOT EXISTS d_holiday (
  hospital_id VARCHAR(10) NOT NULL, sector_id VARCHAR(10) NOT NULL, holiday DATE NOT NULL,
  PRIMARY KEY (hospital_id, sector_id, holiday));

CREATE TABLE IF NOT EXISTS d_holiday_tv (
  hospital_id VARCHAR(10) NOT NULL, sector_id VARCHAR(10) NOT NULL, year_num INT NOT NULL,
  parent_node VARCHAR(10) NOT NULL, check_node VARCHAR(1) NOT NULL,
  PRIMARY KEY (hospital_id, sector_id, year_num, parent_node, check_node));

-- 区分 (001,002:日々の配置 003:年間計画・業務の配置 '':未設定)
INSERT IGNORE INTO m_category VALUES ('', ''), ('001', '日勤'), ('002', '当直・待機'), ('003', '年間業務');

-- 例の病院・部署 (初回ログイン用) と、コードの '' 条件が前提とする空白の配置・人員・業務
INSERT IGNORE INTO s_hospital VALUES ('001', '001', 'サンプル病院');
INSERT IGNORE INTO m_position (hospital_id, sector_id, position_id, column_num) VALUES ('001', '001', '', 0);
INSERT IGNORE INTO m_staf (hospital_id, sector_id, staf_id) VALUES ('001', '001', '');
INSERT IGNORE INTO m_work (hospital_id, sector_id, work_id) VALUES ('001', '001', '');
