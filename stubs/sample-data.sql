-- Stand-in for the masters that the larger program keeps: a few sample generics, medicines
-- (each with its generic) and procedures for trying the page. Loaded after db/schema.sql.
INSERT INTO generic_master (cm_code, cmc_desc) VALUES
    ('G001', 'Paracetamol'),
    ('G002', 'Ibuprofen'),
    ('G003', 'Amoxicillin'),
    ('G004', 'Omeprazole')
ON CONFLICT DO NOTHING;
INSERT INTO medicine_master (it_code, itc_desc, cm_code) VALUES
    ('M001', 'Paracetamol 500 mg Tablet', 'G001'),
    ('M002', 'Paracetamol 250 mg Syrup', 'G001'),
    ('M003', 'Ibuprofen 400 mg Tablet', 'G002'),
    ('M004', 'Amoxicillin 500 mg Capsule', 'G003'),
    ('M005', 'Omeprazole 20 mg Capsule', 'G004'),
    ('M006', 'Paracetamol 650 mg Tablet', 'G001')
ON CONFLICT DO NOTHING;
INSERT INTO procedure_master (pd_code, pdc_desc) VALUES
    ('P001', 'Liver Function Test'),
    ('P002', 'Renal Function Test'),
    ('P003', 'Complete Blood Count'),
    ('P004', 'Chest X-Ray')
ON CONFLICT DO NOTHING;
