-- A few rows to try the page with; scripts/start.sh loads them into a new database.
INSERT INTO doctors (docode, docname) VALUES ('D001', 'ANNA MEYER'), ('D002', 'RAVI KUMAR');
INSERT INTO template_types (ttn_code, ttn_name) VALUES ('RX', 'Prescription'), ('LAB', 'Laboratory');
INSERT INTO templates (tmn_name, ttn_code) VALUES ('Fever', 'RX'), ('Cough', 'RX'), ('Blood count', 'LAB');
INSERT INTO template_groups (tgn_name, ttn_code) VALUES ('Common cold', 'RX'), ('Health check', 'LAB');
