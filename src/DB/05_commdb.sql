-- PRINTSEQ_999: document serial number printed on reports and logged (clsCommDB.pfcGetRrinrSEQ_999)
CREATE SEQUENCE PRINTSEQ_999 MINVALUE 1 MAXVALUE 99999999 CYCLE;
