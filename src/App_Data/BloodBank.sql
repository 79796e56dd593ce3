-- The blood requests that wait for the blood bank, per hospital (hocode).
CREATE TABLE IF NOT EXISTS blood_request (
    requestcode varchar(20) PRIMARY KEY,
    hocode varchar(20) NOT NULL,
    patientid varchar(20) NOT NULL,
    patientname varchar(100) NOT NULL,
    ipno varchar(20) NOT NULL DEFAULT '',
    indication varchar(200) NOT NULL DEFAULT '',
    rsc_color varchar(20) NOT NULL DEFAULT 'N',
    requstedcomponents varchar(500) NOT NULL DEFAULT '',
    bloodgroup varchar(10) NOT NULL DEFAULT '',
    pretransfuse varchar(200) NOT NULL DEFAULT '',
    pretransfusereaction varchar(200) NOT NULL DEFAULT '',
    hopregnancy varchar(200) NOT NULL DEFAULT '',
    requestedat timestamp NOT NULL DEFAULT now(),
    requiredat timestamp NOT NULL DEFAULT now(),
    doctor varchar(100) NOT NULL DEFAULT '',
    dpc_desc varchar(100) NOT NULL DEFAULT '',
    doctorcode varchar(20) NOT NULL DEFAULT '',
    testdone varchar(200) NOT NULL DEFAULT '',
    br_underprocess char(1) NOT NULL DEFAULT 'N'
);
