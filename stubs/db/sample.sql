-- A small sample data set: two clocks on this machine (one B&W, one colour), a few employees,
-- sale codes and non-productive codes. ClockPath is where Timepro.csv is written.
INSERT INTO System VALUES (4, '/tmp/s200', 0);
INSERT INTO Network (ID, IPAddress, PortNumber, Type, Description) VALUES
    (1, '127.0.0.1', 4370, 'BW', 'Front door'),
    (2, '127.0.0.1', 4371, 'Colour', 'Workshop');
INSERT INTO SaleCodes VALUES (10), (56), (60);
INSERT INTO NonProd VALUES (2001), (2042);
INSERT INTO Employees VALUES (1, 'JOHN SMITH', 1234, 1), (2, 'mary jones', 0, 1), (3, 'Peter Brown', 5678, 1), (4, 'Left Company', 0, 0);
