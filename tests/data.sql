TRUNCATE tpsms.sms;
TRUNCATE tphr.employee;
INSERT INTO tphr.employee VALUES ('E001', 'Ann Lee'), ('E002', 'Bob Tan');
INSERT INTO tpsms.sms VALUES (1, 'E001', '01', 'Third', 0, '2026-01-03', NULL), (1, 'K001', '03', 'First', 1, '2026-01-01', NULL),
  (1, 'E002', '02', 'Second', 2, '2026-01-02', NULL), (2, 'E001', '01', 'Other', 1, '2026-01-01', NULL);
