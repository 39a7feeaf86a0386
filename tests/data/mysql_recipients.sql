-- Test data for the MySQL import (Import from MySQL, DoMySQL).
-- Load as the server's root user: mariadb -uroot < tests/data/mysql_recipients.sql
-- Creates database smartmailer, user smartmailer@localhost (password smartmailer) and the
-- table recipients. Running it again restores the same rows.

CREATE DATABASE IF NOT EXISTS smartmailer;

CREATE USER IF NOT EXISTS 'smartmailer'@'localhost' IDENTIFIED BY 'smartmailer';
ALTER USER 'smartmailer'@'localhost' IDENTIFIED BY 'smartmailer';
GRANT ALL PRIVILEGES ON smartmailer.* TO 'smartmailer'@'localhost';
FLUSH PRIVILEGES;

USE smartmailer;

DROP TABLE IF EXISTS recipients;
CREATE TABLE recipients (
    email VARCHAR(255) NULL,
    firstname VARCHAR(100) NULL,
    lastname VARCHAR(100) NULL,
    active TINYINT(1) NOT NULL DEFAULT 1
);

-- 'not-an-address' and the row with no e-mail are refused by the import; Eve is inactive,
-- so an extra SQL of "WHERE active = 1" leaves her out.
INSERT INTO recipients (email, firstname, lastname, active) VALUES
    ('alice@example.com', 'Alice', 'Andersen', 1),
    (NULL, 'Nils', 'Nilsen', 1),
    ('bob@example.com', 'Bob', 'Berg', 1),
    ('carol@example.org', 'Carol', 'Christensen', 1),
    ('not-an-address', 'Dave', 'Dahl', 1),
    ('eve@example.net', 'Eve', 'Eriksen', 0);
