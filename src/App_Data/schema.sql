-- The EMR database of the Social History page (PostgreSQL).

CREATE TABLE emr_item (
    edn_slno serial PRIMARY KEY,
    edn_type integer NOT NULL,            -- 7: habits
    edc_desc varchar(200) NOT NULL
);

-- A doctor's favourite items, with the doctor's setting of each.
CREATE TABLE emr_favourite (
    edc_docode varchar(20) NOT NULL,
    edn_slno integer NOT NULL REFERENCES emr_item,
    edc_mandatorycomplaints char(1) NOT NULL DEFAULT 'N',  -- 'Y': details are mandatory
    edc_loadprevcomplaints char(1) NOT NULL DEFAULT 'N',   -- 'Y': offered from the previous visit
    PRIMARY KEY (edc_docode, edn_slno)
);

CREATE TABLE op_consultation (
    opn_key serial PRIMARY KEY,
    visit_slno varchar(20) NOT NULL,
    patient_no varchar(20) NOT NULL,
    doctor_code varchar(20) NOT NULL,
    visit_date date NOT NULL,
    user_code varchar(20),
    editable char(1) NOT NULL DEFAULT 'Y',
    cancelled char(1) NOT NULL DEFAULT 'N'
);

CREATE TABLE emr_complaint (
    ecn_slno serial PRIMARY KEY,
    opn_key integer NOT NULL REFERENCES op_consultation,
    item_type integer NOT NULL,
    itemslno integer NOT NULL,            -- the item, 0 for a name typed freely
    description varchar(200) NOT NULL,
    useno smallint NOT NULL DEFAULT 0,
    useyes smallint NOT NULL DEFAULT 0,
    period integer NOT NULL DEFAULT 0,
    periodtype integer NOT NULL DEFAULT 0, -- 1 hour, 2 day, 3 week, 4 month, 5 year
    remarks varchar(1000),
    user_code varchar(20)
);

CREATE TABLE emr_vitals (
    patient_no varchar(20) NOT NULL,
    taken_on timestamp NOT NULL,
    vital varchar(50) NOT NULL,
    reading varchar(50) NOT NULL
);

INSERT INTO emr_item (edn_type, edc_desc) VALUES
    (7, 'Smoking'), (7, 'Alcohol'), (7, 'Tobacco Chewing'), (7, 'Drugs'), (7, 'Exercise'), (7, 'Coffee / Tea');
