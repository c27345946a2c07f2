-- Schema and seed data of the tpsms database. Safe to load again: nothing that exists is replaced.
CREATE DATABASE IF NOT EXISTS tpsms CHARACTER SET utf8mb4 COLLATE utf8mb4_unicode_ci;
USE tpsms;

CREATE TABLE IF NOT EXISTS cmzsenderid (
  id INT AUTO_INCREMENT PRIMARY KEY,
  SenderName VARCHAR(50) NOT NULL,
  delflag INT NOT NULL DEFAULT 0
);

CREATE TABLE IF NOT EXISTS cmzcountrycode (
  id INT AUTO_INCREMENT PRIMARY KEY,
  code VARCHAR(10) NOT NULL,
  country VARCHAR(100) NOT NULL,
  delflag INT NOT NULL DEFAULT 0
);

CREATE TABLE IF NOT EXISTS contactdetails (
  RecipientId VARCHAR(50) NOT NULL,
  GroupId VARCHAR(50) NOT NULL,
  ContactNo VARCHAR(255) NOT NULL,
  PRIMARY KEY (RecipientId, GroupId)
);

CREATE TABLE IF NOT EXISTS sms (
  id BIGINT AUTO_INCREMENT PRIMARY KEY,
  RecipientId VARCHAR(50) NOT NULL,
  Recipient VARCHAR(30) NOT NULL,
  Msg TEXT NOT NULL,
  `Type` INT NOT NULL,
  MsgType INT NOT NULL,
  SenderId INT NOT NULL,
  ScheduleId INT NOT NULL,
  CreatedDate DATETIME NOT NULL,
  PlanSendDate DATETIME NOT NULL,
  IsSend INT NOT NULL,
  CreatedBy VARCHAR(50) NOT NULL
);

-- Sign-in: Password holds SHA2(password, 256).
CREATE TABLE IF NOT EXISTS users (
  UserId VARCHAR(50) PRIMARY KEY,
  Password CHAR(64) NOT NULL
);

-- Rights: one row for each form code a user may open.
CREATE TABLE IF NOT EXISTS userrights (
  UserId VARCHAR(50) NOT NULL,
  FormCode VARCHAR(50) NOT NULL,
  PRIMARY KEY (UserId, FormCode)
);

INSERT IGNORE INTO cmzsenderid (id, SenderName) VALUES (1, 'TPSMS'), (2, 'INFO');
INSERT IGNORE INTO cmzcountrycode (id, code, country) VALUES
  (1, '60', 'Malaysia'), (2, '65', 'Singapore'), (3, '62', 'Indonesia'), (4, '66', 'Thailand');
INSERT IGNORE INTO contactdetails (RecipientId, GroupId, ContactNo) VALUES
  ('C001', 'G1', '60121111111'), ('C002', 'G1', '60122222222/60123333333'), ('C003', 'G2', '6591234567');
INSERT IGNORE INTO users (UserId, Password) VALUES
  ('admin', SHA2('admin123', 256)), ('clerk', SHA2('clerk123', 256));
INSERT IGNORE INTO userrights (UserId, FormCode) VALUES ('admin', 'SMS_BASIC');

CREATE USER IF NOT EXISTS 'tpsms'@'127.0.0.1' IDENTIFIED BY 'tpsms';
GRANT SELECT, INSERT, UPDATE, DELETE ON tpsms.* TO 'tpsms'@'127.0.0.1';
