-- Stand-in for the company database (PostgreSQL in place of the Oracle server the program was
-- written against): the masters, the message table and the fact tables that the stand-ins in
-- stubs/ read. Codes are integers, dates are yyyymmdd integers, amounts numeric.
CREATE TABLE systm  (kaisya int PRIMARY KEY, hajime int NOT NULL, sime int NOT NULL);
CREATE TABLE sname  (kaisya int, main int, sub bigint, nm text, nm2 text DEFAULT '',
                     value1 numeric DEFAULT 0, value2 numeric DEFAULT 0, PRIMARY KEY (kaisya, main, sub));
CREATE TABLE msg    (no1 int, no2 int, msg text, PRIMARY KEY (no1, no2));
CREATE TABLE tengyo (kaisya int, tengyo int, nm text, PRIMARY KEY (kaisya, tengyo));   -- store (item 17)
CREATE TABLE tenpo  (kaisya int, tenpo int, nm text, tengyo int, PRIMARY KEY (kaisya, tenpo)); -- 部署
CREATE TABLE bunri  (kaisya int, bunri int, nm text, PRIMARY KEY (kaisya, bunri));
CREATE TABLE bumon  (kaisya int, bumon int, nm text, bunri int, PRIMARY KEY (kaisya, bumon));
CREATE TABLE siire  (kaisya int, siire int, nm text, PRIMARY KEY (kaisya, siire));
CREATE TABLE maker  (kaisya int, maker bigint, nm text, PRIMARY KEY (kaisya, maker));
CREATE TABLE kisetu (kaisya int, kisetu int, nm text, PRIMARY KEY (kaisya, kisetu));
CREATE TABLE tanto  (kaisya int, tanto int, nm text, PRIMARY KEY (kaisya, tanto));
-- products: tenpo 0 holds the company-wide row; other rows are held per 部署 (SNAME 999/40 = 1)
CREATE TABLE syohn  (kaisya int, tenpo int, jan bigint, nm text, ukin numeric, dkin numeric,
                     PRIMARY KEY (kaisya, tenpo, jan));
-- facts: one row per day, 部署 and product (expenses per 部署 and expense class)
CREATE TABLE zaiko  (hiduke int, tenpo int, bunri int, bumon int, siire int, jan bigint,
                     kosu numeric, dkei numeric);                 -- stock at the start of hiduke
CREATE TABLE sitzm  (hiduke int, tenpo int, bunri int, bumon int, siire int, jan bigint,
                     kosu numeric, dkei numeric);                 -- purchases
CREATE TABLE idotz  (hiduke int, tenpo int, bunri int, bumon int, siire int, jan bigint,
                     kosu numeric, dkei numeric);                 -- transfers, in + / out -
CREATE TABLE urtzm  (hiduke int, tenpo int, bunri int, bumon int, siire int, jan bigint,
                     urkbn int DEFAULT 1 CHECK (urkbn IN (1, 2)), kosu numeric, urkei numeric, dkei numeric); -- sales
CREATE TABLE rosu   (hiduke int, tenpo int, bunri int, bumon int, siire int, jan bigint,
                     roskbn int CHECK (roskbn BETWEEN 1 AND 3), kosu numeric, dkei numeric); -- loss, stored negative
CREATE TABLE keihi  (hiduke int, tenpo int, frkubn int, ukei numeric);           -- expenses
CREATE INDEX urtzm_idx_3 ON urtzm (hiduke, tenpo);
CREATE INDEX sitzm_idx_3 ON sitzm (hiduke, tenpo);
CREATE INDEX idotz_idx_3 ON idotz (hiduke, tenpo);
