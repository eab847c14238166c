-- A small sample: one in-patient and a few shift locations.
INSERT INTO in_patient VALUES
    ('IP0001', 'Asha Menon', 'F', 34, 2, 0, '2026-12-10 09:15:00', 'NS 2 - General Ward', 'General', 'Room 204', 'B-12', 'BED012', 'DOC07', 'Ravi Kumar')
ON CONFLICT DO NOTHING;

INSERT INTO shift_location VALUES
    (1, 'Radiology'),
    (2, 'Laboratory'),
    (3, 'Operation Theatre'),
    (4, 'Physiotherapy')
ON CONFLICT DO NOTHING;
