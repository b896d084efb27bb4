-- The tables the print preview reads; loaded by start.sh into a new database, kept when present.
CREATE TABLE IF NOT EXISTS hospital (ho_code VARCHAR(20) PRIMARY KEY, name VARCHAR(100) NOT NULL, address VARCHAR(200));
CREATE TABLE IF NOT EXISTS mrd_settings (chart_list_count INT NOT NULL, mrd_no_rights BOOLEAN NOT NULL);
INSERT INTO mrd_settings SELECT 100, TRUE FROM DUAL WHERE NOT EXISTS (SELECT * FROM mrd_settings);
CREATE TABLE IF NOT EXISTS patient (pt_no VARCHAR(20) PRIMARY KEY, mrd_serno VARCHAR(20), name VARCHAR(100) NOT NULL, sex VARCHAR(10), dob DATE);
CREATE TABLE IF NOT EXISTS doctor (doc_id INT PRIMARY KEY, name VARCHAR(100) NOT NULL);
CREATE TABLE IF NOT EXISTS chart_movement (id INT AUTO_INCREMENT PRIMARY KEY, pt_no VARCHAR(20) NOT NULL, ho_code VARCHAR(20) NOT NULL,
    visit_type VARCHAR(10) NOT NULL, doc_id INT, out_at DATETIME NOT NULL, in_at DATETIME);
