-- Stands in for the data of the hospital system's other modules (settings, masters, donor registration, screening, stores), for head office HO1 and outlet OU1.
INSERT INTO setting (id, bag_no_mode, wb_shelf_life_days) VALUES (1, 'AUTO', 35);

INSERT INTO mandatory_field (module, screen, field) VALUES ('BB', 'ENTERBLEEDINGDETAILS', 'BB_Rack');

INSERT INTO blood_group (code, name) VALUES
    ('AP', 'A Positive'), ('AN', 'A Negative'), ('BP', 'B Positive'), ('BN', 'B Negative'),
    ('OP', 'O Positive'), ('ON', 'O Negative'), ('ABP', 'AB Positive'), ('ABN', 'AB Negative');

INSERT INTO doctor (code, name, ho_code) VALUES ('DOC1', 'Dr. Suresh Pillai', 'HO1');

INSERT INTO lab_technician (code, name, user_code) VALUES
    ('LT1', 'Anil Kumar', 'admin'),
    ('LT2', 'Beena Joseph', 'tech2');

INSERT INTO rack (code, name) VALUES ('R1', 'Rack A1'), ('R2', 'Rack B2');

INSERT INTO bleeding_type (code, name, is_default, bleed_gap_days, ho_code) VALUES
    ('TY1', 'Whole Blood Donation', true, 90, 'HO1'),
    ('TY2', 'Apheresis', false, 30, 'HO1');

INSERT INTO bag_type (code, name) VALUES
    ('BG1', 'Single Bag 350 ml'),
    ('BG2', 'Double Bag 450 ml');

INSERT INTO item (code, name) VALUES
    ('IT001', 'Anti-A Reagent'),
    ('IT002', 'Anti-B Reagent'),
    ('IT003', 'Copper Sulphate Solution'),
    ('IT004', 'Anti-D Reagent');

INSERT INTO supplier (code, name) VALUES ('SUP1', 'Medline Distributors'), ('SUP2', 'Kerala Surgicals');

INSERT INTO bag_type_consumption (bag_type_code, item_code, total_consume_qty) VALUES
    ('BG1', 'IT001', 1),
    ('BG1', 'IT002', 3),
    ('BG1', 'IT003', 1);

INSERT INTO stock_batch (item_code, doc_no, doc_type, slno, ou_code, supplier_code, batch_no, expiry_date,
                         qty, loose, pur_type, p_rate, strip, pack, breakable, break_qty) VALUES
    ('IT001', 'GRN0001', 'GRN', 1, 'OU1', 'SUP1', 'A101', '2027-03-31', 5, 0, 'N', 10.00, 1, 1, 'N', 0),
    ('IT001', 'GRN0002', 'GRN', 1, 'OU1', 'SUP2', 'A102', '2028-09-30', 10, 0, 'N', 12.00, 1, 1, 'N', 0),
    ('IT002', 'GRN0001', 'GRN', 2, 'OU1', 'SUP1', 'B201', '2027-05-31', 2, 0, 'B', 600.00, 6, 10, 'N', 0),
    ('IT002', 'GRN0002', 'GRN', 2, 'OU1', 'SUP2', 'B202', '2028-10-31', 10, 0, 'B', 660.00, 6, 10, 'N', 0),
    ('IT003', 'GRN0001', 'GRN', 3, 'OU1', 'SUP1', 'C301', '2027-06-30', 1, 3, 'S', 50.00, 10, 1, 'Y', 5),
    ('IT003', 'GRN0002', 'GRN', 3, 'OU1', 'SUP2', 'C302', '2028-12-31', 20, 4, 'S', 55.00, 10, 1, 'Y', 5);

INSERT INTO donor (id, name, sex, dob, blood_group, reg_date, donor_type, ho_code) VALUES
    (1, 'Rahul Menon', 'M', '1990-04-15', 'OP', '2024-01-10', 'Voluntary', 'HO1'),
    (2, 'Priya Nair', 'F', '1988-11-02', 'AP', '2023-06-20', 'Replacement', 'HO1'),
    (3, 'Joseph Mathew', 'M', '1995-07-30', 'BP', '2025-02-14', 'Voluntary', 'HO1');

INSERT INTO screening (id, donor_id, screening_date, max_blood_drawn, approved_doctor, weight, ho_code) VALUES
    (1, 1, current_date, 350, 'DOC1', 68.50, 'HO1'),
    (2, 2, current_date - 5, 450, 'DOC1', 60.00, 'HO1'),
    (3, 3, current_date, 350, 'DOC1', 72.00, 'HO1');

INSERT INTO bleeding (id, screening_id, donor_id, bag_no, bleeded_date, bleeded_by, user_code, rack_code, type_code,
                      bag_type_code, duration_min, duration_sec, segment_no, lot_no, cpda, volume, ho_code) VALUES
    (1, 2, 2, '00000001', (current_date - 5) + time '10:15:00', 'LT2', 'admin', 'R1', 'TY1',
     'BG1', 5, 30, 'SEG001', 'LOT-A1', 'CPDA-1', 450, 'HO1');

SELECT setval(pg_get_serial_sequence('donor', 'id'), (SELECT max(id) FROM donor)),
       setval(pg_get_serial_sequence('screening', 'id'), (SELECT max(id) FROM screening)),
       setval(pg_get_serial_sequence('bleeding', 'id'), (SELECT max(id) FROM bleeding));
