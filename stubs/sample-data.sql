-- Stand-in: a few sample departments and doctors in place of the hospital's master data, which other screens keep.
INSERT INTO department (dp_code, dpc_desc) VALUES
    ('GMED', 'General Medicine'), ('CARD', 'Cardiology'), ('ORTH', 'Orthopaedics'), ('PAED', 'Paediatrics');
INSERT INTO doctor (do_code, doc_name, dp_code) VALUES
    ('D001', 'Dr. Asha Menon', 'CARD'), ('D002', 'Dr. Ravi Nair', 'GMED'), ('D003', 'Dr. Lena Thomas', 'ORTH');
