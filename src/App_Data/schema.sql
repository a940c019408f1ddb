CREATE TABLE setting (
    id integer PRIMARY KEY DEFAULT 1 CHECK (id = 1),
    bag_no_mode varchar(10) NOT NULL CHECK (bag_no_mode IN ('AUTO', 'TYPE1')),
    wb_shelf_life_days integer NOT NULL
);

CREATE TABLE mandatory_field (
    module varchar(20) NOT NULL,
    screen varchar(60) NOT NULL,
    field varchar(60) NOT NULL,
    PRIMARY KEY (module, screen, field)
);

CREATE TABLE blood_group (
    code varchar(10) PRIMARY KEY,
    name varchar(30) NOT NULL
);

CREATE TABLE doctor (
    code varchar(20) PRIMARY KEY,
    name varchar(100) NOT NULL,
    ho_code varchar(20) NOT NULL
);

CREATE TABLE lab_technician (
    code varchar(20) PRIMARY KEY,
    name varchar(100) NOT NULL,
    user_code varchar(30)
);

CREATE TABLE rack (
    code varchar(20) PRIMARY KEY,
    name varchar(100) NOT NULL
);

CREATE TABLE bleeding_type (
    code varchar(20) PRIMARY KEY,
    name varchar(100) NOT NULL,
    is_default boolean NOT NULL DEFAULT false,
    bleed_gap_days integer NOT NULL DEFAULT 0,
    ho_code varchar(20) NOT NULL
);

CREATE TABLE bag_type (
    code varchar(20) PRIMARY KEY,
    name varchar(100) NOT NULL
);

CREATE TABLE item (
    code varchar(20) PRIMARY KEY,
    name varchar(150) NOT NULL
);

CREATE TABLE supplier (
    code varchar(20) PRIMARY KEY,
    name varchar(150) NOT NULL
);

CREATE TABLE bag_type_consumption (
    bag_type_code varchar(20) NOT NULL REFERENCES bag_type,
    item_code varchar(20) NOT NULL REFERENCES item,
    total_consume_qty numeric NOT NULL,
    PRIMARY KEY (bag_type_code, item_code)
);

CREATE TABLE stock_batch (
    item_code varchar(20) NOT NULL REFERENCES item,
    doc_no varchar(30) NOT NULL,
    doc_type varchar(10) NOT NULL,
    slno integer NOT NULL,
    ou_code varchar(20) NOT NULL,
    supplier_code varchar(20) REFERENCES supplier,
    batch_no varchar(30),
    expiry_date date,
    qty integer NOT NULL DEFAULT 0,
    loose integer NOT NULL DEFAULT 0,
    pur_type varchar(5) NOT NULL,
    p_rate numeric(12, 2) NOT NULL DEFAULT 0,
    strip integer NOT NULL DEFAULT 1,
    pack integer NOT NULL DEFAULT 1,
    breakable char(1) NOT NULL DEFAULT 'N' CHECK (breakable IN ('Y', 'N')),
    break_qty integer NOT NULL DEFAULT 0,
    PRIMARY KEY (item_code, doc_no, doc_type, slno, ou_code)
);

CREATE TABLE donor (
    id serial PRIMARY KEY,
    name varchar(150) NOT NULL,
    sex char(1) CHECK (sex IN ('M', 'F')),
    dob date,
    blood_group varchar(10) REFERENCES blood_group,
    reg_date date,
    donor_type varchar(30),
    ho_code varchar(20) NOT NULL
);

CREATE TABLE screening (
    id serial PRIMARY KEY,
    donor_id integer NOT NULL REFERENCES donor,
    screening_date date NOT NULL,
    max_blood_drawn numeric(8, 2),
    approved_doctor varchar(20) REFERENCES doctor,
    weight numeric(6, 2),
    rejected char(1) NOT NULL DEFAULT 'N',
    reject_reason varchar(500),
    reject_user varchar(30),
    reject_time timestamp,
    ho_code varchar(20) NOT NULL
);

CREATE TABLE bleeding (
    id serial PRIMARY KEY,
    screening_id integer NOT NULL REFERENCES screening,
    donor_id integer NOT NULL REFERENCES donor,
    bag_no varchar(20) NOT NULL,
    bleeded_date timestamp NOT NULL,
    bleeded_by varchar(20) REFERENCES lab_technician,
    user_code varchar(30),
    rack_code varchar(20) REFERENCES rack,
    type_code varchar(20) REFERENCES bleeding_type,
    bag_type_code varchar(20) REFERENCES bag_type,
    duration_min integer NOT NULL DEFAULT 0,
    duration_sec integer NOT NULL DEFAULT 0,
    segment_no varchar(30),
    lot_no varchar(30),
    cpda varchar(30),
    volume integer,
    ho_code varchar(20) NOT NULL,
    rejected char(1) NOT NULL DEFAULT 'N',
    reject_reason varchar(500),
    reject_user varchar(30),
    reject_time timestamp
);

CREATE TABLE reagent_consumption (
    id serial PRIMARY KEY,
    ho_code varchar(20) NOT NULL,
    ou_code varchar(20) NOT NULL,
    user_code varchar(30),
    consumption_date timestamp NOT NULL,
    total_amount numeric(12, 2) NOT NULL DEFAULT 0,
    bleeding_id integer REFERENCES bleeding
);

CREATE TABLE reagent_consumption_item (
    id serial PRIMARY KEY,
    consumption_id integer NOT NULL REFERENCES reagent_consumption,
    item_code varchar(20) NOT NULL REFERENCES item,
    doc_no varchar(30),
    doc_type varchar(10),
    slno integer,
    batch_no varchar(30),
    expiry_date date,
    pur_type varchar(5),
    p_rate numeric(12, 2),
    strip numeric(10, 2),
    pack numeric(10, 2),
    breakable char(1),
    break_qty numeric(10, 2),
    qty integer NOT NULL DEFAULT 0,
    loose integer NOT NULL DEFAULT 0,
    amount numeric(12, 2) NOT NULL DEFAULT 0
);
