-- OBDAREN sample data for a local start (run after schema.sql).
-- Departments 13 and 14 are morning-only: AddNew and UpdateStudentInfo offer them study type 1 only.
-- Each department's counter starts where a season's five-digit counter starts, so student numbers
-- (prefix + department + counter) have the 8 digits that CompleteData2 takes.

INSERT INTO dbo.colleges (id, name, ordercol) VALUES
    (1, N'كلية الهندسة', 1),
    (2, N'كلية العلوم الطبية', 2),
    (3, N'كلية الادارة والاقتصاد', 3);

INSERT INTO dbo.department (id, name, college_id, amount, last_inserted_id) VALUES
    (11, N'هندسة الحاسوب', 1, 1500000, 10001),
    (12, N'الهندسة المدنية', 1, 1500000, 10001),
    (13, N'طب الاسنان', 2, 5000000, 10001),
    (14, N'الصيدلة', 2, 4000000, 10001),
    (15, N'المحاسبة', 3, 1000000, 10001),
    (16, N'ادارة الاعمال', 3, 1000000, 10001);

INSERT INTO dbo.branches (id, branch) VALUES
    (1, N'الفرع الرئيسي'),
    (2, N'الفرع الثاني');

INSERT INTO dbo.acceptance_channels (id, name) VALUES
    (1, N'القبول العام'),
    (2, N'القبول الموازي'),
    (3, N'ذوي الشهداء');

INSERT INTO dbo.cities (city_id, city_name) VALUES
    (1, N'بغداد'), (2, N'البصرة'), (3, N'نينوى'), (4, N'أربيل'), (5, N'النجف');

INSERT INTO dbo.acceptance_gates (gate_no, gate_name, is_active) VALUES
    (1, N'النافذة الاولى', 1),
    (2, N'النافذة الثانية', 0),
    (3, N'النافذة الثالثة', 0);

-- all open (flag 0); a flag of 1 would close the department for that study type
INSERT INTO dbo.open_close (name, flag, study_type, dep_id) VALUES
    (N'هندسة الحاسوب - صباحي', 0, 1, 11), (N'هندسة الحاسوب - مسائي', 0, 2, 11),
    (N'الهندسة المدنية - صباحي', 0, 1, 12), (N'الهندسة المدنية - مسائي', 0, 2, 12),
    (N'طب الاسنان - صباحي', 0, 1, 13),
    (N'الصيدلة - صباحي', 0, 1, 14),
    (N'المحاسبة - صباحي', 0, 1, 15), (N'المحاسبة - مسائي', 0, 2, 15),
    (N'ادارة الاعمال - صباحي', 0, 1, 16), (N'ادارة الاعمال - مسائي', 0, 2, 16);

INSERT INTO dbo.seats (department_id, study_type, branch_id, acceptance_channel, seats_no) VALUES
    (11, 1, 1, 1, 60), (11, 2, 1, 1, 40), (11, 1, 1, 2, 20),
    (12, 1, 1, 1, 50), (12, 2, 1, 1, 30),
    (13, 1, 1, 1, 25), (13, 1, 1, 2, 10),
    (14, 1, 1, 1, 30),
    (15, 1, 1, 1, 80), (15, 2, 2, 1, 60),
    (16, 1, 1, 1, 70), (16, 2, 2, 1, 50);
