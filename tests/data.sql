TRUNCATE theater_visit, inpatient, patient;
INSERT INTO patient VALUES
    ('PT100', 'Anna Maria Silva', 'F', '1990-03-05', '0501234567', 'anna@example.org', 'Portuguese', 'R'),
    ('PT101', 'Bruno Silva', 'M', '1985-11-20', '0509876543', 'bruno@example.org', 'Portuguese', 'N'),
    ('PT102', 'Carla Silva', 'F', '1979-01-31', '0551112223', 'carla@example.org', 'Brazilian', 'N'),
    ('PT103', 'Dev Silva', 'M', '2001-07-14', '0554445556', 'dev@example.org', 'Indian', 'N');
INSERT INTO inpatient VALUES
    ('IP1', 'PT100', '2026-12-01 09:30', 'DR7', NULL),
    ('IP2', 'PT101', '2026-11-02 10:00', 'DR8', '2026-11-09 12:00');
INSERT INTO theater_visit (pt_no, visit_date) VALUES ('PT100', '2026-12-02 08:00');
