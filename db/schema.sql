-- The Patient Tracking Entry page's tables: the in-patients it opens, the locations a patient
-- may be taken to, and the out/in entries ('P' pending while out, 'A' back in) with their
-- locations.
CREATE TABLE IF NOT EXISTS in_patient (
    ip_no           varchar(20) PRIMARY KEY,
    patient_name    varchar(100) NOT NULL,
    gender          varchar(10) NOT NULL,
    year_age        integer,
    month_age       integer,
    day_age         integer,
    admit_date      timestamp NOT NULL,
    nursing_station varchar(100) NOT NULL,
    room_type       varchar(100) NOT NULL,
    rmc_desc        varchar(100),
    bed_no          varchar(20) NOT NULL,
    bed_code        varchar(20) NOT NULL,
    do_code         varchar(20) NOT NULL,
    doctor_name     varchar(100) NOT NULL
);

CREATE TABLE IF NOT EXISTS shift_location (
    sln_slno integer PRIMARY KEY,
    sln_desc varchar(100) NOT NULL
);

CREATE TABLE IF NOT EXISTS patient_shift_mast (
    sm_slno          bigserial PRIMARY KEY,
    sm_ip_no         varchar(20) NOT NULL REFERENCES in_patient,
    sm_bed_code      varchar(20),
    sm_doc_code      varchar(20),
    sm_user_code     varchar(20),
    sm_out           char(1) NOT NULL,
    sm_out_date      timestamp NOT NULL,
    sm_out_reason    varchar(450) NOT NULL,
    sm_in_date       timestamp,
    sm_in_reason     varchar(450),
    sm_in_out_status char(1) NOT NULL
);

CREATE TABLE IF NOT EXISTS patient_shift_detl (
    sm_slno  bigint NOT NULL REFERENCES patient_shift_mast ON DELETE CASCADE,
    sd_cnt   integer NOT NULL,
    sln_slno integer NOT NULL REFERENCES shift_location,
    PRIMARY KEY (sm_slno, sd_cnt)
);
