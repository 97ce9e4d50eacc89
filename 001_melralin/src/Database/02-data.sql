-- ChiroWrite database: the rows the kiosk screens need (practice settings, lookup lists, a sample patient with a case).

insert into system_settings (scan_path, eclipse_path, ezbis_export_path, linkrunner_export_path, inphase_export_path, generic_export_path, genius_export_path)
values ('scans', 'export', 'export', 'export', 'export', 'export', 'export')

insert into offices (office_id, name, phone1) values (1, 'Main Street Chiropractic', '555-0100')
insert into insurance (insurance_id, name, phone1) values (1, 'Acme Health', '555-0111')
insert into providers (provider_id, first_name, last_name) values (1, 'Dana', 'Reed')

-- Sample patient 1 with case 1
insert into patient (patient_id, first_name, last_name, address_1, city, state, zip, date_of_birth, sex, phone_1, ssn, email_address, eclipse_patient_id, external_patient_id, external_patient_no)
values (1, 'Pat', 'Sample', '12 Oak Lane', 'Springfield', 'IL', '62701', '1980-04-12', 'F', '555-0123', '000-00-0000', 'pat.sample@example.com', 1001, 'P1', '100')
insert into cases (case_id, patient_id, office_id, provider_id, insurance_id, insur_policy_no, insur_group_no, insur_claim_no, insur_name, eclipse_case_no)
values (1, 1, 1, 1, 1, 'POL123', 'GRP9', 'CLM77', 'Pat Sample', 7)

-- Alert types of the alerts KioskAlert shows (the main flow repeats it for the alerts of a positive type)
insert into alert_types (alert_type_id, message_type) values (1, 'Reminder')
insert into patient_alerts (alert_id, patient_id, alert_type_id, description, message_text, status, occurs, row_version, create_dt)
values (1, 1, 1, 'Insurance', 'Please bring your new insurance card to the front desk.', 'Active', 'Next Time', 1, '2026-01-05')

-- Body map (image 1): front view on the left, back view on the right (x > 500)
insert into image_areas (image_areas_id, image_id, description, coordinates, selected_color, tooltip_text, shape, location_options, default_location, body_side, status)
values (1, 1, 'Headache', '232,50,30', -65536, 'Head', 'Circle', '', 'N', 'Front', 'Active')
insert into image_areas (image_areas_id, image_id, description, coordinates, selected_color, tooltip_text, shape, location_options, default_location, body_side, status)
values (2, 1, 'Neck', '210,90,255,120', -65536, 'Neck', 'Rect', '', 'N', 'Front', 'Active')
insert into image_areas (image_areas_id, image_id, description, coordinates, selected_color, tooltip_text, shape, location_options, default_location, body_side, status)
values (3, 1, 'Left Shoulder', '190,140,22', -65536, 'Left Shoulder', 'Circle', 'L,R,B', 'L', 'Front', 'Active')
insert into image_areas (image_areas_id, image_id, description, coordinates, selected_color, tooltip_text, shape, location_options, default_location, body_side, status)
values (4, 1, 'Right Shoulder', '275,140,22', -65536, 'Right Shoulder', 'Circle', 'L,R,B', 'R', 'Front', 'Active')
insert into image_areas (image_areas_id, image_id, description, coordinates, selected_color, tooltip_text, shape, location_options, default_location, body_side, status)
values (5, 1, 'Mid Back', '660,180,740,260', -65536, 'Mid Back', 'Rect', '', 'N', 'Back', 'Active')
insert into image_areas (image_areas_id, image_id, description, coordinates, selected_color, tooltip_text, shape, location_options, default_location, body_side, status)
values (6, 1, 'Lower Back', '660,270,740,270,745,330,655,330', -65536, 'Lower Back', 'Poly', '', 'N', 'Back', 'Active')

-- Complaint options: the choices of each type (Pallative ... Side Effects), then for every area one option list a type
insert into image_option_types (option_type_id, option_type, description) values (1, 'Pallative', 'Rest')
insert into image_option_types (option_type_id, option_type, description) values (2, 'Pallative', 'Ice')
insert into image_option_types (option_type_id, option_type, description) values (3, 'Pallative', 'Heat')
insert into image_option_types (option_type_id, option_type, description) values (4, 'Pallative', 'Medication')
insert into image_option_types (option_type_id, option_type, description) values (5, 'Provocative', 'Sitting')
insert into image_option_types (option_type_id, option_type, description) values (6, 'Provocative', 'Standing')
insert into image_option_types (option_type_id, option_type, description) values (7, 'Provocative', 'Bending')
insert into image_option_types (option_type_id, option_type, description) values (8, 'Provocative', 'Lifting')
insert into image_option_types (option_type_id, option_type, description) values (9, 'Quality', 'Sharp')
insert into image_option_types (option_type_id, option_type, description) values (10, 'Quality', 'Dull')
insert into image_option_types (option_type_id, option_type, description) values (11, 'Quality', 'Aching')
insert into image_option_types (option_type_id, option_type, description) values (12, 'Quality', 'Burning')
insert into image_option_types (option_type_id, option_type, description) values (13, 'Radiating', 'Into the arm')
insert into image_option_types (option_type_id, option_type, description) values (14, 'Radiating', 'Into the leg')
insert into image_option_types (option_type_id, option_type, description) values (15, 'Radiating', 'Into the head')
insert into image_option_types (option_type_id, option_type, description) values (16, 'Radiating', 'Does not radiate')
insert into image_option_types (option_type_id, option_type, description) values (17, 'Timing', 'Morning')
insert into image_option_types (option_type_id, option_type, description) values (18, 'Timing', 'Evening')
insert into image_option_types (option_type_id, option_type, description) values (19, 'Timing', 'At night')
insert into image_option_types (option_type_id, option_type, description) values (20, 'Timing', 'All day')
insert into image_option_types (option_type_id, option_type, description) values (21, 'Side Effects', 'Numbness')
insert into image_option_types (option_type_id, option_type, description) values (22, 'Side Effects', 'Tingling')
insert into image_option_types (option_type_id, option_type, description) values (23, 'Side Effects', 'Dizziness')
insert into image_option_types (option_type_id, option_type, description) values (24, 'Side Effects', 'Headache')

insert into image_areas_options (option_id, description)
select a.image_areas_id * 100 + min(t.option_type_id), t.option_type
from image_areas a, image_option_types t
group by a.image_areas_id, t.option_type

insert into image_areas_options_types (image_areas_id, option_id, option_type_id, sequence_no)
select a.image_areas_id, o.option_id, t.option_type_id, t.option_type_id
from image_areas a, image_areas_options o, image_option_types t
where o.option_id / 100 = a.image_areas_id and o.description = t.option_type

-- Medications the kiosk offers (KioskMedication pages of 30; KioskAllergy lists those with kiosk_allergy_status Active)
insert into medications (medications_id, medication) values (1, 'Ibuprofen')
insert into medications (medications_id, medication) values (2, 'Acetaminophen')
insert into medications (medications_id, medication) values (3, 'Aspirin')
insert into medications (medications_id, medication) values (4, 'Naproxen')
insert into medications (medications_id, medication) values (5, 'Penicillin')
insert into medications (medications_id, medication) values (6, 'Codeine')
insert into medications (medications_id, medication) values (7, 'Lisinopril')
insert into medications (medications_id, medication) values (8, 'Metformin')
insert into kiosk_medication (kiosk_medication_id, medication_id, status, kiosk_allergy_status) values (1, 1, 'Active', 'Active')
insert into kiosk_medication (kiosk_medication_id, medication_id, status, kiosk_allergy_status) values (2, 2, 'Active', 'Active')
insert into kiosk_medication (kiosk_medication_id, medication_id, status, kiosk_allergy_status) values (3, 3, 'Active', 'Active')
insert into kiosk_medication (kiosk_medication_id, medication_id, status, kiosk_allergy_status) values (4, 4, 'Active', 'Active')
insert into kiosk_medication (kiosk_medication_id, medication_id, status, kiosk_allergy_status) values (5, 5, 'Active', 'Active')
insert into kiosk_medication (kiosk_medication_id, medication_id, status, kiosk_allergy_status) values (6, 6, 'Active', 'Active')
insert into kiosk_medication (kiosk_medication_id, medication_id, status, kiosk_allergy_status) values (7, 7, 'Active', 'InActive')
insert into kiosk_medication (kiosk_medication_id, medication_id, status, kiosk_allergy_status) values (8, 8, 'Active', 'InActive')

insert into reactions (description, status) values ('Rash', 'Active')
insert into reactions (description, status) values ('Hives', 'Active')
insert into reactions (description, status) values ('Nausea', 'Active')
insert into reactions (description, status) values ('Swelling', 'Active')
insert into reactions (description, status) values ('Difficulty breathing', 'Active')

-- Forms 1 and 2 for the sign-a-form screens (001_melralin/src/Forms/consent.pdf and privacy.pdf)
insert into form_groups_details (form_id, instructions, signature_pos_x, signature_pos_y, image_type_id)
values (1, 'Please read the consent form and sign it.', 100, 700, 3)
insert into form_groups_details (form_id, instructions, signature_pos_x, signature_pos_y, image_type_id)
values (2, 'Please read our privacy notice and sign it.', 100, 700, 3)
GO
