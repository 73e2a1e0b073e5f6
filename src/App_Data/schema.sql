CREATE TABLE patient (
    PtNo varchar(20) PRIMARY KEY,
    PtFullName varchar(100) NOT NULL,
    PtGender varchar(10),
    PtDOB date,
    PtMobile varchar(20),
    PtEmail varchar(100),
    PtNationality varchar(50),
    PtType varchar(1)
);
CREATE TABLE inpatient (
    ip_no varchar(20) PRIMARY KEY,
    pt_no varchar(20) NOT NULL REFERENCES patient,
    ipd_date timestamp NOT NULL,
    do_code varchar(20),
    discharge_date timestamp
);
CREATE TABLE theater_visit (
    visit_key serial PRIMARY KEY,
    pt_no varchar(20) NOT NULL REFERENCES patient,
    visit_date timestamp NOT NULL
);
