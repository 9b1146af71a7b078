-- Cash Collected: the tables the page reads and writes, with sample data dated from the day it is loaded.
DROP TABLE IF EXISTS cash_close, collection, outlet, counter, hospital;

CREATE TABLE hospital (ho_code varchar(10) PRIMARY KEY, ho_name varchar(100) NOT NULL, ho_decimal int NOT NULL DEFAULT 2);
-- cn_type: C cash counter, O OP counter, I IP counter
CREATE TABLE counter (cn_code varchar(10) PRIMARY KEY, ho_code varchar(10) NOT NULL REFERENCES hospital, cnc_desc varchar(100) NOT NULL, cn_type char(1) NOT NULL);
-- ou_type: PH pharmacy, LB billing outlet
CREATE TABLE outlet (ou_code varchar(10) PRIMARY KEY, ho_code varchar(10) NOT NULL REFERENCES hospital, ou_name varchar(100) NOT NULL, ou_type char(2) NOT NULL);
CREATE TABLE collection (
  bmc_slno serial PRIMARY KEY,
  bm_billno varchar(6) NOT NULL,
  bm_billdate date NOT NULL,
  modl char(2) NOT NULL,
  pt_no varchar(10) NOT NULL,
  pt_name varchar(100) NOT NULL,
  cn_code varchar(10) REFERENCES counter,
  ou_code varchar(10) REFERENCES outlet,
  bmc_amount numeric(12,3) NOT NULL,
  coll_counter varchar(10) NOT NULL REFERENCES counter,
  coll_time timestamp NOT NULL,
  us_code varchar(10) NOT NULL,
  refund_amt numeric(12,3) NOT NULL DEFAULT 0,
  cancelled boolean NOT NULL DEFAULT false,
  cancel_reason varchar(250),
  cancel_time timestamp);
CREATE TABLE cash_close (cc_id serial PRIMARY KEY, us_code varchar(10) NOT NULL, from_time timestamp NOT NULL, to_time timestamp NOT NULL);

INSERT INTO hospital VALUES ('H01', 'City Hospital', 2), ('H02', 'Branch Clinic', 3);
INSERT INTO counter VALUES ('C1', 'H01', 'Main Cash Counter', 'C'), ('C2', 'H01', 'Casualty Cash Counter', 'C'),
  ('O1', 'H01', 'OP Counter 1', 'O'), ('O2', 'H01', 'OP Counter 2', 'O'), ('I1', 'H01', 'IP Counter', 'I');
INSERT INTO outlet VALUES ('P1', 'H01', 'Main Pharmacy', 'PH'), ('P2', 'H01', 'OP Pharmacy', 'PH'),
  ('L1', 'H01', 'Laboratory', 'LB'), ('L2', 'H01', 'Radiology', 'LB');
INSERT INTO collection (bm_billno, bm_billdate, modl, pt_no, pt_name, cn_code, ou_code, bmc_amount, coll_counter, coll_time, us_code, refund_amt, cancelled) VALUES
  ('000101', current_date, 'OP', '00000001', 'JOHN MATHEW', 'O1', NULL, 250, 'C1', current_date + time '09:15', 'U01', 0, false),
  ('000102', current_date, 'OP', '00000002', 'MARY JOSEPH', 'O2', NULL, 150, 'C2', current_date + time '10:20', 'U02', 0, false),
  ('000103', current_date - 1, 'IP', '00000001', 'JOHN MATHEW', 'I1', NULL, 5000, 'C1', current_date - 1 + time '11:00', 'U01', 0, false),
  ('000104', current_date - 2, 'PH', '00000003', 'ANIL KUMAR', NULL, 'P1', 420.5, 'C1', current_date - 2 + time '08:30', 'U01', 0, false),
  ('000105', current_date - 1, 'LB', '00000002', 'MARY JOSEPH', NULL, 'L1', 800, 'C2', current_date - 1 + time '16:45', 'U02', 0, false),
  ('000106', current_date - 5, 'PH', '00000002', 'MARY JOSEPH', NULL, 'P2', 95, 'C1', current_date - 5 + time '12:00', 'U01', 0, false),
  ('000107', current_date - 1, 'OP', '00000003', 'ANIL KUMAR', 'O1', NULL, 300, 'C2', current_date - 1 + time '13:00', 'U01', 100, false),
  ('000108', current_date, 'OP', '00000001', 'JOHN MATHEW', 'O2', NULL, 200, 'C1', current_date + time '08:05', 'U01', 0, true),
  ('000109', current_date, 'LB', '00000001', 'JOHN MATHEW', NULL, 'L2', 1200, 'C1', current_date + time '00:00', 'U01', 0, false);
-- U02 closed the cash of the three days before today
INSERT INTO cash_close (us_code, from_time, to_time) VALUES ('U02', current_date - 3, current_date - interval '1 second');
