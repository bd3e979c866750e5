-- OBDAREN database schema (SQL Server). Every table and column the program reads or writes,
-- with the rows it cannot run without: the five admission switches and one admin user.
-- Flags are int (0/1): the code compares them as text with "0" and "1".

CREATE TABLE dbo.colleges (
    id int NOT NULL PRIMARY KEY,
    name nvarchar(200) NOT NULL,
    ordercol int NULL
);

CREATE TABLE dbo.department (
    id int NOT NULL PRIMARY KEY,
    name nvarchar(200) NOT NULL,
    college_id int NULL REFERENCES dbo.colleges(id),
    amount decimal(18,2) NULL,
    -- the next value of the department's student number counter; NULL means no sequence is set
    last_inserted_id int NULL
);

CREATE TABLE dbo.branches (
    id int NOT NULL PRIMARY KEY,
    branch nvarchar(100) NOT NULL
);

CREATE TABLE dbo.acceptance_channels (
    id int NOT NULL PRIMARY KEY,
    name nvarchar(200) NOT NULL
);

CREATE TABLE dbo.cities (
    city_id int NOT NULL PRIMARY KEY,
    city_name nvarchar(100) NOT NULL
);

-- email holds the user name; password holds the ciphertext; persmission is the role "0".."5"
CREATE TABLE dbo.users (
    id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fullname nvarchar(200) NOT NULL,
    email nvarchar(200) NOT NULL,
    password nvarchar(max) NOT NULL,
    persmission nvarchar(10) NOT NULL
);

CREATE TABLE dbo.students (
    id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    student_id bigint NOT NULL CONSTRAINT UQ_students_student_id UNIQUE,
    full_name nvarchar(200) NOT NULL,
    college_id int NULL REFERENCES dbo.colleges(id),
    college_name nvarchar(200) NULL,
    department_id int NOT NULL REFERENCES dbo.department(id),
    department_name nvarchar(200) NULL,
    study_type int NOT NULL,
    phone nvarchar(20) NULL,
    stage int NOT NULL DEFAULT 1,
    user_id int NOT NULL REFERENCES dbo.users(id),
    [date] datetime NOT NULL DEFAULT CURRENT_TIMESTAMP,
    exam_no nvarchar(20) NULL,
    branch nvarchar(100) NULL,
    branch_id int NULL REFERENCES dbo.branches(id),
    acceptance_channel_id int NULL REFERENCES dbo.acceptance_channels(id),
    acceptance_channel_name nvarchar(200) NULL,
    gender nvarchar(10) NULL,
    acivation_code nvarchar(20) NULL,
    id_card nvarchar(20) NULL,
    is_active int NOT NULL DEFAULT 0,
    deleted_by int NULL REFERENCES dbo.users(id),
    deleted_date datetime NULL,
    insehab int NOT NULL DEFAULT 0,
    insehab_user_id int NULL REFERENCES dbo.users(id),
    insehab_date datetime NULL,
    update_user_id nvarchar(50) NULL,
    updatingdate datetime NULL,
    activation int NOT NULL DEFAULT 0,
    activation_date datetime NULL,
    activatior_id int NULL REFERENCES dbo.users(id),
    acceptance_gate nvarchar(100) NULL,
    [checked] int NOT NULL DEFAULT 0,
    checker_id int NULL REFERENCES dbo.users(id),
    un_check_reason nvarchar(1000) NULL,
    city nvarchar(100) NULL,
    mother_name nvarchar(200) NULL,
    address nvarchar(400) NULL,
    nationality nvarchar(100) NULL,
    dob nvarchar(20) NULL,
    school_gra_year nvarchar(20) NULL,
    school_average nvarchar(20) NULL,
    no_failing_years nvarchar(10) NULL,
    acceptance_year nvarchar(10) NULL,
    form_number nvarchar(50) NULL,
    notes nvarchar(max) NULL
);

-- a repeated exam number is refused (2601); blank numbers may repeat; deleted rows count too
CREATE UNIQUE INDEX UX_students_exam_no ON dbo.students(exam_no) WHERE exam_no IS NOT NULL AND exam_no <> N'';
CREATE INDEX IX_students_group ON dbo.students(department_id, study_type, branch_id, acceptance_channel_id) INCLUDE (is_active, activation, insehab);
CREATE INDEX IX_students_id_card ON dbo.students(id_card);

CREATE TABLE dbo.payments (
    payment_id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    student_id bigint NOT NULL REFERENCES dbo.students(student_id),
    payment_amount decimal(18,2) NULL,
    payment_date datetime NULL,
    payment_method nvarchar(50) NULL,
    user_id int NULL,
    cheque_number nvarchar(50) NULL,
    cheque_date datetime NULL,
    bank_id int NULL,
    revert_status int NOT NULL DEFAULT 0
);
CREATE INDEX IX_payments_student ON dbo.payments(student_id, revert_status);

CREATE TABLE dbo.other_payments (
    id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    student_id bigint NOT NULL REFERENCES dbo.students(student_id),
    payment_amount decimal(18,2) NULL,
    payment_date datetime NULL,
    revert_status int NOT NULL DEFAULT 0
);

CREATE TABLE dbo.expiration (
    id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    student_id bigint NOT NULL REFERENCES dbo.students(student_id),
    added_date datetime NOT NULL DEFAULT CURRENT_TIMESTAMP
);
CREATE INDEX IX_expiration_student ON dbo.expiration(student_id, added_date);

CREATE TABLE dbo.seats (
    id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    department_id int NOT NULL REFERENCES dbo.department(id),
    study_type int NOT NULL,
    branch_id int NOT NULL REFERENCES dbo.branches(id),
    acceptance_channel int NOT NULL REFERENCES dbo.acceptance_channels(id),
    seats_no int NOT NULL,
    CONSTRAINT UQ_seats_group UNIQUE (department_id, study_type, branch_id, acceptance_channel)
);

-- flag 1 closes the department for that study type; no row or 0 leaves it open
CREATE TABLE dbo.open_close (
    id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    name nvarchar(200) NOT NULL,
    flag int NOT NULL DEFAULT 0,
    study_type int NOT NULL,
    dep_id int NOT NULL REFERENCES dbo.department(id)
);

CREATE TABLE dbo.setting (
    id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    indc_name nvarchar(50) NOT NULL CONSTRAINT UQ_setting_indc_name UNIQUE,
    is_active int NOT NULL DEFAULT 0
);

CREATE TABLE dbo.acceptance_gates (
    gate_no int NOT NULL PRIMARY KEY,
    gate_name nvarchar(100) NOT NULL,
    is_active int NOT NULL DEFAULT 0
);

CREATE TABLE dbo.audit_log (
    id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    at datetime NOT NULL DEFAULT SYSDATETIME(),
    user_id int NULL REFERENCES dbo.users(id),
    action nvarchar(100) NOT NULL,
    student_id nvarchar(50) NULL,
    details nvarchar(400) NULL,
    machine nvarchar(100) NULL
);

CREATE TABLE dbo.app_settings (
    name nvarchar(100) NOT NULL PRIMARY KEY,
    value nvarchar(max) NULL,
    updated_at datetime NOT NULL DEFAULT SYSDATETIME()
);

INSERT INTO dbo.setting (indc_name, is_active) VALUES
    (N'restriction', 0), (N'added_paid', 0), (N'added_activate', 0), (N'paid_paid', 0), (N'paid_activated', 0);

INSERT INTO dbo.users (fullname, email, password, persmission) VALUES
    (N'مدير النظام', N'admin', N'c+D9HlgTQAWCA5g4m54uMnLgAoq9YndOKRmBN8gWZa5RNMEAZ8pvBk4aiRo210AFURiphIw+4RzPwMvTAzwcLTTdesE3V5IMryYjR8/q2M8CNmn5c5tRcBXjEWwmlazQ', N'0');
