CREATE TABLE nursing_station (ns_code varchar(10) PRIMARY KEY, nsc_desc varchar(100) NOT NULL);
CREATE TABLE patient (ptno varchar(20) PRIMARY KEY, ptname varchar(100) NOT NULL);
CREATE TABLE diet_group (dg_code varchar(10) PRIMARY KEY, dgc_desc varchar(100) NOT NULL);
CREATE TABLE diet_booking (
    db_slno serial PRIMARY KEY,
    ipno varchar(20),
    ptno varchar(20) NOT NULL REFERENCES patient,
    ns_code varchar(10) NOT NULL REFERENCES nursing_station,
    bdc_no varchar(20),
    dg_code varchar(10) REFERENCES diet_group,
    dbc_remarks varchar(200),
    booked_from varchar(10) NOT NULL,
    booking_date date NOT NULL DEFAULT current_date,
    bystander boolean NOT NULL DEFAULT false
);
CREATE TABLE diet_booking_item (db_slno integer NOT NULL REFERENCES diet_booking, item varchar(100) NOT NULL);
