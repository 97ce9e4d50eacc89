-- ChiroWrite kiosk: the practice's kiosk settings, the flows the kiosk host runs and the tables of the kiosk visit.

-- One row: the practice settings the start loads into the globals ('Y' turns a flag on).
create table dbo.kiosk_settings (
    debug_level int null,
    checked_color nvarchar(30) null,
    hide_no_problems nvarchar(1) null,
    capture_doing nvarchar(1) null,
    capture_frequency nvarchar(1) null,
    capture_severity nvarchar(1) null,
    capture_intensity nvarchar(1) null,
    outcome_1 int null,
    outcome_2 int null,
    outcome_3 int null,
    mva_outcome int null,
    work_outcome int null,
    final_screen_seconds int null,
    final_image nvarchar(255) null,
    export_checkin_file nvarchar(1) null,
    eclipse_enabled nvarchar(1) null,
    ezbis_enabled nvarchar(1) null,
    linkrunner_enabled nvarchar(1) null,
    inphase_enabled nvarchar(1) null,
    generic_import_enabled nvarchar(1) null,
    genius_import_enabled nvarchar(1) null,
    signature_pad_available nvarchar(1) null,
    capture_signature_on_screen nvarchar(1) null,
    running_on_tablet_pc nvarchar(1) null,
    time_offset int null,
    employee_id int null,
    camera_name nvarchar(100) null,
    camera_zoom decimal(5, 2) null,
    camera_resolution_height int null,
    camera_resolution_width int null,
    camera_image_type_id int null,
    camera_remove_old_image nvarchar(1) null
)
-- A new complaint on one of these body areas runs outcome 1, 2 or 3 (kiosk_settings.outcome_N).
create table dbo.kiosk_outcome_areas (
    image_areas_id int not null,
    outcome_no int not null
)
-- The steps of each flow: the screen (class name), the text it gets in gTempString1 ({status}, {first_name},
-- {last_name}, {patient_id}, {case_id}, {app_path}: the exe's folder, or a column of the rows it repeats for), and
-- what it repeats for ('alerts': each active alert; 'complaints': each complaint brought over from the last visit).
-- An outcome runs the flow of its id.
create table dbo.wf_items (
    wf_id int not null,
    wf_item_id int not null primary key,
    sequence_no int not null,
    wf_category_id int null,
    screen_name nvarchar(100) not null,
    parameter nvarchar(1000) null,
    repeat_for nvarchar(20) null
)
create table dbo.k_visits (
    visit_id int not null primary key,
    patient_id int not null,
    case_id int not null,
    visit_date datetime null,
    create_dt datetime null
)
create table dbo.audit_log (
    action_id int null,
    patient_id int null,
    case_id int null,
    visit_id int null,
    detail nvarchar(255) null,
    action_date nvarchar(20) null,
    table_name nvarchar(50) null,
    description nvarchar(100) null,
    employee_id int null,
    create_dt datetime null
)
create table dbo.control_translations (
    screen_id int not null,
    control_name nvarchar(100) not null,
    language_id int not null,
    translation nvarchar(500) null
)
GO

insert into kiosk_settings (debug_level, checked_color, hide_no_problems, capture_doing, capture_frequency, capture_severity, capture_intensity,
    outcome_1, outcome_2, outcome_3, mva_outcome, work_outcome, final_screen_seconds, final_image, export_checkin_file,
    eclipse_enabled, ezbis_enabled, linkrunner_enabled, inphase_enabled, generic_import_enabled, genius_import_enabled,
    signature_pad_available, capture_signature_on_screen, running_on_tablet_pc, time_offset, employee_id,
    camera_name, camera_zoom, camera_resolution_height, camera_resolution_width, camera_image_type_id, camera_remove_old_image)
values (0, 'LightSkyBlue', 'N', 'Y', 'Y', 'Y', 'Y', 504, 0, 0, 502, 503, 5, '', 'N', 'N', 'N', 'N', 'N', 'N', 'N',
    'N', 'Y', 'N', 0, 1, 'Logitech HD Webcam C270', 0.1, 600, 800, 3, 'N')
insert into kiosk_outcome_areas (image_areas_id, outcome_no) values (1, 1)

-- Flow 1: the patient's check-in
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (1, 1, 1, 1, 'StartPatient', '{status};Welcome {first_name}, please answer a few questions before your visit.;True;Please tell us about your accident.', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (1, 2, 2, 1, 'KioskAlert', '{patient_id};{alert_id}', 'alerts')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (1, 3, 3, 1, 'IntroduceSection', 'Next we will ask about your complaints.', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (1, 4, 4, 1, 'ExistingComplaint', '{image_areas_id};{complaint_id};{location};{description};{onset};{severity};{coordinates};{shape}', 'complaints')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (1, 5, 5, 1, 'AskComplaints', '{status}', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (1, 6, 6, 1, 'NewComplaints', '{status};{first_name};{last_name}', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (1, 7, 7, 1, 'IntroduceSection', 'Next we will ask about your allergies and medications.', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (1, 8, 8, 1, 'KioskAllergy', '', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (1, 9, 9, 1, 'KioskMedication', '1', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (1, 10, 10, 1, 'PatientPicture', '', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (1, 11, 11, 1, 'SignatureOnScreen', 'Please sign below to confirm your answers.', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (1, 13, 12, 1, 'SignatureFormsOnScreen', '{patient_id};Please read the consent form and sign it.;{app_path}\consent.pdf;1;Consent to treatment;Y;{case_id}', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (1, 14, 13, 1, 'SignatureForms', '{patient_id};Please read our privacy notice and sign it.;{app_path}\privacy.pdf;2;Privacy notice;N;{case_id}', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (1, 12, 14, 1, 'FinishPatient', 'Please take a seat, the doctor will see you shortly.', '')
-- Flow 2: the details of a complaint picked on the body map
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (2, 20, 0, 1, 'ExistingComplaint', '1', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (2, 21, 1, 1, 'ExistingComplaint', '2', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (2, 22, 2, 1, 'ExistingComplaint', '3', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (2, 23, 3, 1, 'ExistingComplaint', '4', '')
-- Outcome 501: the accident pages
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (501, 501, 1, 1, 'IntroduceSection', 'Please tell us about your accident.', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (501, 502, 2, 1, 'MVA1', '', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (501, 503, 3, 1, 'MVA2', '', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (501, 504, 4, 1, 'MVA3', '', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (501, 505, 5, 1, 'MVA3_1', '', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (501, 506, 6, 1, 'MVA4', '', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (501, 507, 7, 1, 'MVA4_1', '', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (501, 508, 8, 1, 'MVA5', '', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (501, 509, 9, 1, 'MVA6', '', '')
-- Outcomes 502 to 504: the practice's own sections
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (502, 520, 1, 1, 'IntroduceSection', 'Your accident forms will be ready at the front desk.', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (503, 530, 1, 1, 'IntroduceSection', 'Please tell the front desk the name of your employer.', '')
insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (504, 540, 1, 1, 'IntroduceSection', 'Next we will ask about your headaches.', '')
GO
