TRUNCATE med_category, generic;
INSERT INTO med_category VALUES ('C1', 'Antibiotics'), ('C2', 'Analgesics');
INSERT INTO generic VALUES ('G1', 'amoxicillin and clavulanate potassium tb'), ('G2', 'paracetamol');
