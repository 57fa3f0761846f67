TRUNCATE diet_booking_item, diet_booking, patient, nursing_station, diet_group RESTART IDENTITY;
INSERT INTO nursing_station VALUES ('W1', 'WARD ONE'), ('ICU', 'INTENSIVE CARE');
INSERT INTO patient VALUES ('P1001', 'Ann'), ('P2001', 'Bob'), ('Q2001', 'Cid'), ('P3001', 'Dan');
INSERT INTO diet_group VALUES ('SOFT', 'Soft Diet');
INSERT INTO diet_booking (ipno, ptno, ns_code, bdc_no, dg_code, dbc_remarks, booked_from, booking_date, bystander) VALUES
    ('IP1', 'P1001', 'W1', 'B01', 'SOFT', 'Salt <2 g', 'NS', current_date, false),
    ('IP2', 'P2001', 'W1', 'B02', 'SOFT', 'Today-1', 'DT', current_date - 1, false),
    ('IP3', 'P3001', 'W1', 'B03', NULL, 'Today-2', 'DT', current_date - 2, false),
    ('IP1', 'P1001', 'W1', 'B04', 'SOFT', 'Today-3', 'DT', current_date - 3, false),
    ('IP1', 'P1001', 'W1', 'B05', 'SOFT', 'Bystander', 'DT', current_date, true),
    ('IP4', 'Q2001', 'ICU', 'B06', 'SOFT', 'Other station', 'NS', current_date, false);
INSERT INTO diet_booking_item VALUES (1, 'Rice'), (1, 'Milk'), (2, 'Bread');
