-- Sample data for the MS SQL stand-in (tds_server.py): a small table of newsletter recipients.
CREATE TABLE recipients (email TEXT, firstname TEXT, lastname TEXT, active INTEGER);
INSERT INTO recipients VALUES ('ola.nordmann@example.com', 'Ola', 'Nordmann', 1);
INSERT INTO recipients VALUES ('kari.hansen@example.org', 'Kari', 'Hansen', 1);
INSERT INTO recipients VALUES ('per@example.net', 'Per', NULL, 1);
INSERT INTO recipients VALUES ('not-an-address', 'Broken', 'Address', 1);
INSERT INTO recipients VALUES ('former.member@example.com', 'Former', 'Member', 0);
