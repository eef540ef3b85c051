-- The tables the OP consultation page reads and writes; columns are named as the page reads them.
CREATE TABLE IF NOT EXISTS menu (
    menuid integer PRIMARY KEY, menuname text NOT NULL, menuurl text, menugroupid integer NOT NULL,
    menugroup text NOT NULL, cmenu_uniqueid text, module text NOT NULL, menutype text NOT NULL);
CREATE TABLE IF NOT EXISTS user_menu (
    ho_code text NOT NULL, user_code text NOT NULL, menuid integer NOT NULL REFERENCES menu,
    PRIMARY KEY (ho_code, user_code, menuid));
CREATE TABLE IF NOT EXISTS hospital_settings (
    docwisepatremarks text NOT NULL DEFAULT 'N', webimagepath text NOT NULL DEFAULT '', defaultunitoftemp text NOT NULL DEFAULT 'C');
CREATE TABLE IF NOT EXISTS doctor (
    do_code text PRIMARY KEY, mh_code text NOT NULL, sac_alias text NOT NULL DEFAULT 'Dr.', doc_name text NOT NULL,
    doc_qualification text NOT NULL DEFAULT '', dept_code text NOT NULL DEFAULT '',
    doc_internalteleconsult text NOT NULL DEFAULT 'N', doc_teleconsultappid text, doc_teleconsultappkey text, doc_teleconsultappsecret text);
CREATE TABLE IF NOT EXISTS doctor_settings (
    do_code text PRIMARY KEY, fixedconsultpanel integer NOT NULL DEFAULT 0, showlabresultsinrightpanel text NOT NULL DEFAULT 'N',
    defaulthistorydisplay text NOT NULL DEFAULT 'N', showvitalsinrightpanel text NOT NULL DEFAULT 'N',
    mlcmark text NOT NULL DEFAULT 'N', reviewonmandatory boolean NOT NULL DEFAULT false);
CREATE TABLE IF NOT EXISTS patient (
    pt_no text PRIMARY KEY, ptc_ptname text NOT NULL, ptc_sex text NOT NULL DEFAULT '', blgroup text,
    ptn_yearage integer NOT NULL DEFAULT 0, ptn_monthage integer NOT NULL DEFAULT 0, ptn_dayage integer NOT NULL DEFAULT 0,
    ptc_mobile text, ptc_email text, dt_desc text, ptc_insurancecompany text,
    ptc_loadd1 text, ptc_loadd2 text, ptc_loadd3 text, ptc_loadd4 text, ptc_lopin text, ptalertremarks text,
    occupation text, spouseoccupation text, ptc_civilcardno text, patientphoto text, ptc_pttype text,
    infectionstatus text NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS visit (
    visit_no text PRIMARY KEY, pt_no text NOT NULL REFERENCES patient, do_code text NOT NULL REFERENCES doctor,
    mh_code text NOT NULL, visitdate timestamp NOT NULL, vsc_status text, reconsult text NOT NULL DEFAULT 'N',
    isdonor text NOT NULL DEFAULT 'N', emergency text NOT NULL DEFAULT 'N', hiddenconsult text NOT NULL DEFAULT 'N',
    schemecode text, inscode text, schemedesc text, rhc_desc text, ref_doc_name text,
    invitationsend text NOT NULL DEFAULT 'N', adc_teleconsultid text, adc_teleconsulttime timestamp,
    teleconsultstart timestamp, teleconsultstartuser text);
CREATE TABLE IF NOT EXISTS appointment (
    bk_slno text PRIMARY KEY, mh_code text NOT NULL, visit_no text NOT NULL REFERENCES visit, pt_no text NOT NULL REFERENCES patient,
    do_code text NOT NULL REFERENCES doctor, adc_teleconsult text NOT NULL DEFAULT 'N', meetingid text NOT NULL,
    invitationsend text NOT NULL DEFAULT 'N', adc_teleconsultid text, adc_teleconsulttime timestamp);
CREATE TABLE IF NOT EXISTS doctor_remarks (
    pt_no text NOT NULL, do_code text NOT NULL, dept_code text NOT NULL DEFAULT '', drc_remarks text, drc_viewstatus text,
    PRIMARY KEY (pt_no, do_code));
CREATE TABLE IF NOT EXISTS op_consult (
    opn_key serial PRIMARY KEY, visit_no text NOT NULL, pt_no text NOT NULL, do_code text NOT NULL,
    visit_date timestamp NOT NULL, review_date timestamp, user_code text, UNIQUE (visit_no, do_code));
CREATE TABLE IF NOT EXISTS reference (
    req_type text NOT NULL, cv_slno text, pt_no text NOT NULL, visit_no text, doctor text, specialityname text,
    cdate timestamp, requesteddate timestamp);
CREATE TABLE IF NOT EXISTS clinical_problem (
    pt_no text NOT NULL, cpc_clproblem text NOT NULL, entered timestamp NOT NULL DEFAULT now());
CREATE TABLE IF NOT EXISTS ip_admission (
    pt_no text NOT NULL, do_code text NOT NULL REFERENCES doctor, ipd_date timestamp NOT NULL, ipd_disc timestamp);
CREATE TABLE IF NOT EXISTS allergy (
    pt_no text NOT NULL, kind text NOT NULL, genericname text, medicineitem text, algytype text, otherallergy text);
CREATE TABLE IF NOT EXISTS doctor_labtest (
    do_code text NOT NULL, test_code text NOT NULL, PRIMARY KEY (do_code, test_code));
CREATE TABLE IF NOT EXISTS lab_result (
    pt_no text NOT NULL, test_code text NOT NULL, bmd_date timestamp NOT NULL, pdc_print text NOT NULL,
    tsc_checked text NOT NULL DEFAULT 'Y', tsc_result text, tsc_resultsymbol text,
    tsn_result numeric, tsn_from_norm numeric, tsn_to_norm numeric,
    panic integer NOT NULL DEFAULT 0, abnormal integer NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS doctor_vital (
    do_code text NOT NULL, dvc_vitalname text NOT NULL, PRIMARY KEY (do_code, dvc_vitalname));
CREATE TABLE IF NOT EXISTS vital_sign (
    pt_no text NOT NULL, ent_date timestamp NOT NULL,
    temperature numeric NOT NULL DEFAULT 0, pulse numeric NOT NULL DEFAULT 0, respiration numeric NOT NULL DEFAULT 0,
    sbp numeric NOT NULL DEFAULT 0, dbp numeric NOT NULL DEFAULT 0, weight numeric NOT NULL DEFAULT 0,
    height numeric NOT NULL DEFAULT 0, bmi numeric NOT NULL DEFAULT 0, hr numeric NOT NULL DEFAULT 0,
    headc numeric NOT NULL DEFAULT 0, birthweight numeric NOT NULL DEFAULT 0, waistc numeric NOT NULL DEFAULT 0,
    hipc numeric NOT NULL DEFAULT 0, midarmc numeric NOT NULL DEFAULT 0, headneckc numeric NOT NULL DEFAULT 0,
    spo2 numeric NOT NULL DEFAULT 0, crt numeric NOT NULL DEFAULT 0, bglevel numeric NOT NULL DEFAULT 0,
    painscore numeric NOT NULL DEFAULT 0, ews numeric NOT NULL DEFAULT 0);
-- One row: the panic limits of each vital sign; 0 means no limit.
CREATE TABLE IF NOT EXISTS vital_panic_limits (
    temp_panic_min numeric NOT NULL DEFAULT 0, temp_panic_max numeric NOT NULL DEFAULT 0,
    pulse_panic_min numeric NOT NULL DEFAULT 0, pulse_panic_max numeric NOT NULL DEFAULT 0,
    resp_panic_min numeric NOT NULL DEFAULT 0, resp_panic_max numeric NOT NULL DEFAULT 0,
    sbp_panic_min numeric NOT NULL DEFAULT 0, sbp_panic_max numeric NOT NULL DEFAULT 0,
    dbp_panic_min numeric NOT NULL DEFAULT 0, dbp_panic_max numeric NOT NULL DEFAULT 0,
    weight_panic_min numeric NOT NULL DEFAULT 0, weight_panic_max numeric NOT NULL DEFAULT 0,
    height_panic_min numeric NOT NULL DEFAULT 0, height_panic_max numeric NOT NULL DEFAULT 0,
    hr_panic_min numeric NOT NULL DEFAULT 0, hr_panic_max numeric NOT NULL DEFAULT 0,
    headc_panic_min numeric NOT NULL DEFAULT 0, headc_panic_max numeric NOT NULL DEFAULT 0,
    birthweight_panic_min numeric NOT NULL DEFAULT 0, birthweight_panic_max numeric NOT NULL DEFAULT 0,
    waistc_panic_min numeric NOT NULL DEFAULT 0, waistc_panic_max numeric NOT NULL DEFAULT 0,
    hipc_panic_min numeric NOT NULL DEFAULT 0, hipc_panic_max numeric NOT NULL DEFAULT 0,
    midarm_panic_min numeric NOT NULL DEFAULT 0, midarm_panic_max numeric NOT NULL DEFAULT 0,
    headneckc_panic_min numeric NOT NULL DEFAULT 0, headneckc_panic_max numeric NOT NULL DEFAULT 0,
    spo2_panic_min numeric NOT NULL DEFAULT 0, spo2_panic_max numeric NOT NULL DEFAULT 0,
    crt_panic_min numeric NOT NULL DEFAULT 0, crt_panic_max numeric NOT NULL DEFAULT 0,
    bloodglucose_panic_min numeric NOT NULL DEFAULT 0, bloodglucose_panic_max numeric NOT NULL DEFAULT 0,
    painscore_panic_min numeric NOT NULL DEFAULT 0, painscore_panic_max numeric NOT NULL DEFAULT 0,
    vnn_ewspanic_min numeric NOT NULL DEFAULT 0, vnn_ewspanic_max numeric NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS service_param (
    module text NOT NULL, param_name text NOT NULL, smstemplate text, moc_desc text, PRIMARY KEY (module, param_name));
CREATE TABLE IF NOT EXISTS sms_outbox (
    sms_id serial PRIMARY KEY, mobileno text NOT NULL, message text NOT NULL, messagetype text, mh_code text,
    module_code text, created timestamp NOT NULL DEFAULT now());
INSERT INTO vital_panic_limits SELECT WHERE NOT EXISTS (SELECT 1 FROM vital_panic_limits);
-- The tele-consult invitation SMS: no template, so the page's own default message is sent.
INSERT INTO service_param (module, param_name, moc_desc) VALUES ('MSS', 'TELECONSULT INVITATION SMS', 'TELECONSULT') ON CONFLICT DO NOTHING;
