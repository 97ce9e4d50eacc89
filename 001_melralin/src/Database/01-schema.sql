-- ChiroWrite database: the tables and columns the kiosk screens read and write (SQL Server DDL).
-- k_* tables hold what the kiosk records for its visit (visit_id = the kiosk visit); FinishPatient copies them
-- into the regular tables of the same name without k_ (column by column, from syscolumns).

create table dbo.system_settings (
    scan_path nvarchar(255) null,
    eclipse_path nvarchar(255) null,
    ezbis_export_path nvarchar(255) null,
    linkrunner_export_path nvarchar(255) null,
    inphase_export_path nvarchar(255) null,
    generic_export_path nvarchar(255) null,
    genius_export_path nvarchar(255) null
)
GO

-- Practice data
create table dbo.offices (
    office_id int not null primary key,
    name nvarchar(100) null,
    phone1 nvarchar(20) null
)
create table dbo.insurance (
    insurance_id int not null primary key,
    name nvarchar(100) null,
    phone1 nvarchar(20) null
)
create table dbo.providers (
    provider_id int not null primary key,
    first_name nvarchar(50) null,
    last_name nvarchar(50) null
)
create table dbo.patient (
    patient_id int not null primary key,
    first_name nvarchar(50) null,
    last_name nvarchar(50) null,
    address_1 nvarchar(100) null,
    city nvarchar(50) null,
    state nvarchar(2) null,
    zip nvarchar(10) null,
    date_of_birth datetime null,
    sex nvarchar(1) null,
    phone_1 nvarchar(20) null,
    ssn nvarchar(11) null,
    email_address nvarchar(100) null,
    eclipse_patient_id int null,
    external_patient_id nvarchar(50) null,
    external_patient_no nvarchar(50) null
)
create table dbo.cases (
    case_id int not null primary key,
    patient_id int not null,
    office_id int null,
    provider_id int null,
    insurance_id int null,
    insur_policy_no nvarchar(50) null,
    insur_group_no nvarchar(50) null,
    insur_claim_no nvarchar(50) null,
    insur_name nvarchar(100) null,
    eclipse_case_no int null
)
create table dbo.visits (
    visit_id int not null primary key,
    patient_id int not null,
    case_id int not null,
    visit_date datetime null,
    visit_type_id int null,
    row_version int null,
    note_completed nvarchar(1) null
)
create table dbo.checked_in (
    patient_id int not null,
    room_location nvarchar(50) null,
    status nvarchar(20) null,
    create_dt datetime null,
    create_employee_id int null
)
GO

-- Alerts
create table dbo.alert_types (
    alert_type_id int not null primary key,
    message_type nvarchar(50) null
)
create table dbo.patient_alerts (
    alert_id int not null primary key,
    patient_id int not null,
    alert_type_id int not null,
    description nvarchar(50) null,
    message_text nvarchar(500) null,
    status nvarchar(10) null,
    occurs nvarchar(20) null,
    row_version int null,
    create_dt datetime null
)
GO

-- Body map and complaint options
create table dbo.image_areas (
    image_areas_id int not null primary key,
    image_id int not null,
    description nvarchar(50) null,
    coordinates nvarchar(1000) null,
    selected_color int null,
    tooltip_text nvarchar(100) null,
    shape nvarchar(10) null,
    location_options nvarchar(50) null,
    default_location nvarchar(1) null,
    body_side nvarchar(10) null,
    status nvarchar(10) null
)
create table dbo.image_areas_options (
    option_id int not null primary key,
    description nvarchar(100) null
)
create table dbo.image_option_types (
    option_type_id int not null primary key,
    option_type nvarchar(50) not null,
    description nvarchar(100) null
)
create table dbo.image_areas_options_types (
    image_areas_id int not null,
    option_id int not null,
    option_type_id int not null,
    sequence_no int null,
    primary key (image_areas_id, option_id, option_type_id)
)
GO

-- Complaints
create table dbo.k_patient_complaints (
    complaint_id int not null primary key,
    patient_id int not null,
    case_id int not null,
    visit_id int not null,
    image_areas_id int not null,
    sequence_no int null,
    onset datetime null,
    location nvarchar(20) null,
    severity nvarchar(20) null,
    pain_level nvarchar(10) null,
    pain_type nvarchar(50) null,
    frequency nvarchar(20) null,
    body_side nvarchar(10) null,
    onset_at_accident nvarchar(1) null,
    onset_after_accident nvarchar(1) null,
    feeling_today nvarchar(20) null,
    new_condition nvarchar(1) null,
    row_version int null,
    create_dt datetime null
)
create table dbo.k_patient_complaints_detail (
    complaint_id int not null,
    option_id int not null,
    option_type_id int not null,
    row_version int null,
    create_dt datetime null
)
create table dbo.patient_complaints (
    complaint_id int not null primary key,
    patient_id int not null,
    case_id int not null,
    visit_id int not null,
    image_areas_id int not null,
    sequence_no int null,
    onset datetime null,
    location nvarchar(20) null,
    severity nvarchar(20) null,
    pain_level nvarchar(10) null,
    pain_type nvarchar(50) null,
    frequency nvarchar(20) null,
    body_side nvarchar(10) null,
    onset_at_accident nvarchar(1) null,
    onset_after_accident nvarchar(1) null,
    feeling_today nvarchar(20) null
)
create table dbo.patient_complaints_detail (
    complaint_id int not null,
    option_id int not null,
    option_type_id int not null,
    row_version int null,
    create_dt datetime null
)
GO

-- Accident questions (screens MVA1 to MVA6 bind to k_accident by ZColumnName)
create table dbo.k_accident (
    patient_id int not null,
    case_id int not null,
    visit_id int not null,
    accident_dt datetime null,
    mv_seat_location nvarchar(50) null,
    mv_passenger_location nvarchar(50) null,
    mv_passenger_position nvarchar(50) null,
    mv_pv_vtype nvarchar(50) null,
    mv_pv_vsize nvarchar(50) null,
    mv_pv_vaction nvarchar(50) null,
    mv_pv_vspeed int null,
    mv_pv_time nvarchar(50) null,
    ground_road_condition nvarchar(50) null,
    patient_visibility nvarchar(50) null,
    mv_impact_one nvarchar(50) null,
    mv_iv1_vtype nvarchar(50) null,
    mv_Asize1 nvarchar(50) null,
    mv_Alocation1 nvarchar(50) null,
    mv_seatbelt nvarchar(50) null,
    mv_airbag_deployed nvarchar(50) null,
    mv_prepare_for_accident nvarchar(50) null,
    mv_bi_head nvarchar(50) null,
    mv_bi_lshoulder nvarchar(50) null,
    mv_bi_rshoulder nvarchar(50) null,
    mv_bi_larm nvarchar(50) null,
    mv_bi_rarm nvarchar(50) null,
    mv_bi_lelbow nvarchar(50) null,
    mv_bi_relbow nvarchar(50) null,
    mv_bi_lhand nvarchar(50) null,
    mv_bi_rhand nvarchar(50) null,
    mv_bi_lleg nvarchar(50) null,
    mv_bi_rleg nvarchar(50) null,
    mv_bi_lKnee nvarchar(50) null,
    mv_bi_rknee nvarchar(50) null,
    mv_bi_lfoot nvarchar(50) null,
    mv_bi_rfoot nvarchar(50) null,
    mv_bi_upper_back nvarchar(50) null,
    mv_bi_mid_back nvarchar(50) null,
    mv_bi_lower_back nvarchar(50) null,
    mv_bi_upperfront_torso nvarchar(50) null,
    mv_bi_mid_torso nvarchar(50) null,
    mv_bi_lowerfront_torso nvarchar(50) null,
    ai_med_care nvarchar(50) null,
    ai_time_care nvarchar(50) null,
    ai_time_scare_numb int null,
    ai_trans nvarchar(50) null,
    ai_went_to nvarchar(50) null,
    ai_ad_hopital nvarchar(50) null,
    ai_days_spent int null,
    ls_general_nervous nvarchar(50) null,
    ls_general_irritable nvarchar(50) null,
    ls_general_fatigue nvarchar(50) null,
    ls_general_depress nvarchar(50) null,
    ls_general_run_down nvarchar(50) null,
    ls_general_diff_urin nvarchar(50) null,
    ls_general_loss_sleep int null,
    ls_general_loss_weight int null,
    ls_general_gain_weight int null
)

create table dbo.accident (
    patient_id int not null,
    case_id int not null,
    visit_id int not null,
    accident_dt datetime null,
    mv_seat_location nvarchar(50) null,
    mv_passenger_location nvarchar(50) null,
    mv_passenger_position nvarchar(50) null,
    mv_pv_vtype nvarchar(50) null,
    mv_pv_vsize nvarchar(50) null,
    mv_pv_vaction nvarchar(50) null,
    mv_pv_vspeed int null,
    mv_pv_time nvarchar(50) null,
    ground_road_condition nvarchar(50) null,
    patient_visibility nvarchar(50) null,
    mv_impact_one nvarchar(50) null,
    mv_iv1_vtype nvarchar(50) null,
    mv_Asize1 nvarchar(50) null,
    mv_Alocation1 nvarchar(50) null,
    mv_seatbelt nvarchar(50) null,
    mv_airbag_deployed nvarchar(50) null,
    mv_prepare_for_accident nvarchar(50) null,
    mv_bi_head nvarchar(50) null,
    mv_bi_lshoulder nvarchar(50) null,
    mv_bi_rshoulder nvarchar(50) null,
    mv_bi_larm nvarchar(50) null,
    mv_bi_rarm nvarchar(50) null,
    mv_bi_lelbow nvarchar(50) null,
    mv_bi_relbow nvarchar(50) null,
    mv_bi_lhand nvarchar(50) null,
    mv_bi_rhand nvarchar(50) null,
    mv_bi_lleg nvarchar(50) null,
    mv_bi_rleg nvarchar(50) null,
    mv_bi_lKnee nvarchar(50) null,
    mv_bi_rknee nvarchar(50) null,
    mv_bi_lfoot nvarchar(50) null,
    mv_bi_rfoot nvarchar(50) null,
    mv_bi_upper_back nvarchar(50) null,
    mv_bi_mid_back nvarchar(50) null,
    mv_bi_lower_back nvarchar(50) null,
    mv_bi_upperfront_torso nvarchar(50) null,
    mv_bi_mid_torso nvarchar(50) null,
    mv_bi_lowerfront_torso nvarchar(50) null,
    ai_med_care nvarchar(50) null,
    ai_time_care nvarchar(50) null,
    ai_time_scare_numb int null,
    ai_trans nvarchar(50) null,
    ai_went_to nvarchar(50) null,
    ai_ad_hopital nvarchar(50) null,
    ai_days_spent int null,
    ls_general_nervous nvarchar(50) null,
    ls_general_irritable nvarchar(50) null,
    ls_general_fatigue nvarchar(50) null,
    ls_general_depress nvarchar(50) null,
    ls_general_run_down nvarchar(50) null,
    ls_general_diff_urin nvarchar(50) null,
    ls_general_loss_sleep int null,
    ls_general_loss_weight int null,
    ls_general_gain_weight int null
)
GO

-- Medical history and outcome surveys: FinishPatient copies each k_ row of the kiosk visit into its regular table
create table dbo.k_medicalhistory (
    patient_id int not null,
    case_id int not null,
    visit_id int not null,
    Fam_discuss_doctor varchar(3) null,
    Ill_discuss_doctor varchar(3) null
)
create table dbo.medicalhistory (
    patient_id int not null,
    case_id int not null,
    visit_id int not null,
    Fam_discuss_doctor varchar(3) null,
    Ill_discuss_doctor varchar(3) null
)
create table dbo.k_daily_living (
    patient_id int not null,
    case_id int not null,
    visit_id int not null
)
create table dbo.daily_living (
    patient_id int not null,
    case_id int not null,
    visit_id int not null
)
create table dbo.k_daily_living_1_to_10 (
    patient_id int not null,
    case_id int not null,
    visit_id int not null
)
create table dbo.daily_living_1_to_10 (
    patient_id int not null,
    case_id int not null,
    visit_id int not null
)
create table dbo.k_roland_morris (
    patient_id int not null,
    case_id int not null,
    visit_id int not null
)
create table dbo.roland_morris (
    patient_id int not null,
    case_id int not null,
    visit_id int not null
)
GO

-- Allergies and medications
create table dbo.medications (
    medications_id int not null primary key,
    medication nvarchar(100) null
)
create table dbo.kiosk_medication (
    kiosk_medication_id int not null primary key,
    medication_id int not null,
    status nvarchar(10) null,
    kiosk_allergy_status nvarchar(10) null
)
create table dbo.reactions (
    description nvarchar(50) null,
    status nvarchar(10) null
)
create table dbo.patient_medication_allergy (
    medication_allergy_id int not null primary key,
    patient_id int not null,
    medication nvarchar(50) null,
    reaction nvarchar(50) null,
    status nvarchar(10) null,
    effective_dt datetime null
)
create table dbo.patient_medications (
    patient_id int not null,
    medications_id int not null,
    medication nvarchar(100) null,
    status nvarchar(10) null,
    primary key (patient_id, medications_id)
)
GO

-- Photos, signatures and signed forms
create table dbo.patient_images (
    image_id int not null primary key,
    patient_id int not null,
    image_type_id int null,
    image_path nvarchar(500) null,
    image_dt datetime null,
    row_version int null,
    sequence_no int null,
    description nvarchar(100) null,
    signature_text nvarchar(max) null,
    display_on_summary nvarchar(1) null,
    scheduler_default nvarchar(1) null
)
create table dbo.visit_biometrics (
    visit_id int not null,
    kvisit_id int not null,
    signature_text nvarchar(max) null,
    signature_image image null,
    create_dt datetime null,
    row_version int null
)
create table dbo.form_groups_details (
    form_id int not null primary key,
    instructions nvarchar(500) null,
    signature_pos_x int null,
    signature_pos_y int null,
    image_type_id int null
)
GO

-- The practice's local time: the server's time moved by @offset hours (the kiosk's gTimeOffset).
create function dbo.offsetdate (@offset int)
returns datetime
as
begin
    return dateadd(hour, @offset, getdate())
end
GO
