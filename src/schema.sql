-- The tables of the Doctor wise Template page: doctors, template types, single templates,
-- template groups and the doctors' favourites.
CREATE TABLE doctors (
    docode varchar(20) PRIMARY KEY,
    docname varchar(200) NOT NULL
);

CREATE TABLE template_types (
    ttn_code varchar(20) PRIMARY KEY,
    ttn_name varchar(200) NOT NULL
);

CREATE TABLE templates (
    tmn_slno serial PRIMARY KEY,
    tmn_name varchar(200) NOT NULL,
    ttn_code varchar(20) NOT NULL REFERENCES template_types
);

CREATE TABLE template_groups (
    tgn_slno serial PRIMARY KEY,
    tgn_name varchar(200) NOT NULL,
    ttn_code varchar(20) NOT NULL REFERENCES template_types
);

-- A favourite is a single template (tmn_slno) or a group (tgn_slno), never both.
CREATE TABLE doctor_favourites (
    fav_id serial PRIMARY KEY,
    docode varchar(20) NOT NULL REFERENCES doctors,
    tmn_slno integer REFERENCES templates,
    tgn_slno integer REFERENCES template_groups,
    ttn_code varchar(20) REFERENCES template_types,
    us_code varchar(20),
    created_at timestamp NOT NULL DEFAULT now(),
    CHECK ((tmn_slno IS NULL) <> (tgn_slno IS NULL)),
    UNIQUE (docode, tmn_slno),
    UNIQUE (docode, tgn_slno)
);
