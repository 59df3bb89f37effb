-- Stand-in for Microsoft SQL Server: the T-SQL built-ins, operators and catalog views that the
-- translated statements call, written for PostgreSQL in schema tsql. Run at every start (idempotent).
SET client_min_messages = warning;
CREATE SCHEMA IF NOT EXISTS tsql;
CREATE EXTENSION IF NOT EXISTS citext SCHEMA tsql;
SET search_path = tsql, pg_catalog;
SET check_function_bodies = off;
SET client_min_messages = warning;

-- the master database: its list of databases
CREATE SCHEMA IF NOT EXISTS master;
CREATE SEQUENCE IF NOT EXISTS master.rowversion_seq MINVALUE 1;
CREATE TABLE IF NOT EXISTS master.sysdatabases (name citext PRIMARY KEY, dbid serial, crdate timestamp(3) DEFAULT localtimestamp(3), filename citext);
INSERT INTO master.sysdatabases(name) VALUES ('master'), ('tempdb') ON CONFLICT DO NOTHING;

-- money keeps its own type, so that it converts to text with two decimals as in SQL Server
DO $$ BEGIN
  CREATE DOMAIN tsql.money AS numeric(19,4);
  CREATE DOMAIN tsql.smallmoney AS numeric(10,4);
EXCEPTION WHEN duplicate_object THEN NULL; END $$;

-- text + text is concatenation; datetime + number adds days
CREATE OR REPLACE FUNCTION tsql.concat2(a text, b text) RETURNS citext LANGUAGE sql IMMUTABLE STRICT AS 'SELECT (a || b)::citext';
CREATE OR REPLACE FUNCTION tsql.dt_add(a timestamp, b numeric) RETURNS timestamp LANGUAGE sql IMMUTABLE STRICT AS 'SELECT a + b * interval ''1 day''';
CREATE OR REPLACE FUNCTION tsql.dt_sub(a timestamp, b numeric) RETURNS timestamp LANGUAGE sql IMMUTABLE STRICT AS 'SELECT a - b * interval ''1 day''';
DO $$ BEGIN
  CREATE OPERATOR tsql.+ (LEFTARG = text, RIGHTARG = text, FUNCTION = tsql.concat2);
  CREATE OPERATOR tsql.+ (LEFTARG = timestamp, RIGHTARG = numeric, FUNCTION = tsql.dt_add);
  CREATE OPERATOR tsql.- (LEFTARG = timestamp, RIGHTARG = numeric, FUNCTION = tsql.dt_sub);
EXCEPTION WHEN duplicate_function THEN NULL; END $$;

CREATE OR REPLACE FUNCTION tsql.getdate() RETURNS timestamp LANGUAGE sql STABLE AS 'SELECT statement_timestamp()::timestamp(3)';

-- conversions to datetime (a number counts days from 1900-01-01)
CREATE OR REPLACE FUNCTION tsql.to_dt(v timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT v';
CREATE OR REPLACE FUNCTION tsql.to_dt(v date) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT v::timestamp';
CREATE OR REPLACE FUNCTION tsql.to_dt(v time) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT timestamp ''1900-01-01'' + v';
CREATE OR REPLACE FUNCTION tsql.to_dt(v numeric) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT timestamp ''1900-01-01'' + v * interval ''1 day''';
CREATE OR REPLACE FUNCTION tsql.to_dt(v double precision) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT timestamp ''1900-01-01'' + v * interval ''1 day''';
CREATE OR REPLACE FUNCTION tsql.to_dt(v integer) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT timestamp ''1900-01-01'' + v * interval ''1 day''';
CREATE OR REPLACE FUNCTION tsql.to_dt(v text) RETURNS timestamp LANGUAGE sql STABLE AS $$
  SELECT CASE WHEN v IS NULL THEN NULL WHEN btrim(v) = '' THEN timestamp '1900-01-01'
    ELSE regexp_replace(btrim(v), '(\d:\d\d:\d\d):(\d{1,3})$', '\1.\2')::timestamp END $$;
CREATE OR REPLACE FUNCTION tsql.to_time(v timestamp) RETURNS time LANGUAGE sql IMMUTABLE AS 'SELECT v::time';
CREATE OR REPLACE FUNCTION tsql.to_time(v time) RETURNS time LANGUAGE sql IMMUTABLE AS 'SELECT v';
CREATE OR REPLACE FUNCTION tsql.to_time(v text) RETURNS time LANGUAGE sql STABLE AS $$
  SELECT CASE WHEN v ~ '^\s*\d{4}-' THEN tsql.to_dt(v)::time ELSE regexp_replace(btrim(v), '(\d:\d\d:\d\d):(\d{1,3})$', '\1.\2')::time END $$;

-- conversions to numbers: T-SQL truncates toward zero
CREATE OR REPLACE FUNCTION tsql.to_int(v numeric) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT trunc(v)::integer';
CREATE OR REPLACE FUNCTION tsql.to_int(v double precision) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT trunc(v)::integer';
CREATE OR REPLACE FUNCTION tsql.to_int(v bigint) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT v::integer';
CREATE OR REPLACE FUNCTION tsql.to_int(v integer) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT v';
CREATE OR REPLACE FUNCTION tsql.to_int(v text) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT CASE WHEN btrim(v) = '''' THEN 0 ELSE btrim(v)::integer END';
CREATE OR REPLACE FUNCTION tsql.to_int(v timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT pg_catalog.round(extract(epoch from v - timestamp ''1900-01-01'') / 86400)::integer';
CREATE OR REPLACE FUNCTION tsql.to_int(v bytea) RETURNS integer LANGUAGE sql IMMUTABLE AS $$
  SELECT ('x' || right(lpad(encode(v, 'hex'), 8, '0'), 8))::bit(32)::integer $$;
CREATE OR REPLACE FUNCTION tsql.to_bigint(v numeric) RETURNS bigint LANGUAGE sql IMMUTABLE AS 'SELECT trunc(v)::bigint';
CREATE OR REPLACE FUNCTION tsql.to_bigint(v double precision) RETURNS bigint LANGUAGE sql IMMUTABLE AS 'SELECT trunc(v)::bigint';
CREATE OR REPLACE FUNCTION tsql.to_bigint(v bigint) RETURNS bigint LANGUAGE sql IMMUTABLE AS 'SELECT v';
CREATE OR REPLACE FUNCTION tsql.to_bigint(v text) RETURNS bigint LANGUAGE sql IMMUTABLE AS 'SELECT CASE WHEN btrim(v) = '''' THEN 0 ELSE btrim(v)::bigint END';
CREATE OR REPLACE FUNCTION tsql.to_bigint(v bytea) RETURNS bigint LANGUAGE sql IMMUTABLE AS $$
  SELECT ('x' || lpad(encode(v, 'hex'), 16, '0'))::bit(64)::bigint $$;
CREATE OR REPLACE FUNCTION tsql.to_smallint(v numeric) RETURNS smallint LANGUAGE sql IMMUTABLE AS 'SELECT trunc(v)::smallint';
CREATE OR REPLACE FUNCTION tsql.to_smallint(v double precision) RETURNS smallint LANGUAGE sql IMMUTABLE AS 'SELECT trunc(v)::smallint';
CREATE OR REPLACE FUNCTION tsql.to_smallint(v bigint) RETURNS smallint LANGUAGE sql IMMUTABLE AS 'SELECT v::smallint';
CREATE OR REPLACE FUNCTION tsql.to_smallint(v text) RETURNS smallint LANGUAGE sql IMMUTABLE AS 'SELECT CASE WHEN btrim(v) = '''' THEN 0 ELSE btrim(v)::smallint END';
-- to money (not to decimal) a string may group its digits with commas
CREATE OR REPLACE FUNCTION tsql.to_money(v text) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT tsql.num(pg_catalog.replace(v, '','', ''''))';
CREATE OR REPLACE FUNCTION tsql.to_money(v numeric) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT v';
CREATE OR REPLACE FUNCTION tsql.to_money(v double precision) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT v::numeric';
CREATE OR REPLACE FUNCTION tsql.to_bit(v numeric) RETURNS smallint LANGUAGE sql IMMUTABLE AS 'SELECT (CASE WHEN v <> 0 THEN 1 WHEN v = 0 THEN 0 END)::smallint';
CREATE OR REPLACE FUNCTION tsql.to_bit(v double precision) RETURNS smallint LANGUAGE sql IMMUTABLE AS 'SELECT (CASE WHEN v <> 0 THEN 1 WHEN v = 0 THEN 0 END)::smallint';
CREATE OR REPLACE FUNCTION tsql.to_bit(v bigint) RETURNS smallint LANGUAGE sql IMMUTABLE AS 'SELECT (CASE WHEN v <> 0 THEN 1 WHEN v = 0 THEN 0 END)::smallint';
CREATE OR REPLACE FUNCTION tsql.to_bit(v boolean) RETURNS smallint LANGUAGE sql IMMUTABLE AS 'SELECT v::integer::smallint';
CREATE OR REPLACE FUNCTION tsql.to_bit(v text) RETURNS smallint LANGUAGE sql IMMUTABLE AS $$
  SELECT (CASE pg_catalog.lower(btrim(v)) WHEN 'true' THEN 1 WHEN 'false' THEN 0 ELSE tsql.to_bit(tsql.num(v)) END)::smallint $$;
CREATE OR REPLACE FUNCTION tsql.to_bin(v bytea) RETURNS bytea LANGUAGE sql IMMUTABLE AS 'SELECT v';
CREATE OR REPLACE FUNCTION tsql.to_bin(v text) RETURNS bytea LANGUAGE sql IMMUTABLE AS 'SELECT convert_to(v, ''UTF8'')';
CREATE OR REPLACE FUNCTION tsql.to_bin(v bigint) RETURNS bytea LANGUAGE sql IMMUTABLE AS 'SELECT int8send(v)';
CREATE OR REPLACE FUNCTION tsql.to_bin(v integer) RETURNS bytea LANGUAGE sql IMMUTABLE AS 'SELECT int4send(v)';

-- conversions to text; n is the declared length (-1 for max)
CREATE OR REPLACE FUNCTION tsql.cut(v text, n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT (CASE WHEN n < 0 THEN v ELSE pg_catalog.left(v, n) END)::citext';
CREATE OR REPLACE FUNCTION tsql.to_str(v text, n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT tsql.cut(v, n)';
CREATE OR REPLACE FUNCTION tsql.to_str(v numeric, n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT tsql.cut(v::text, n)';
CREATE OR REPLACE FUNCTION tsql.to_str(v bigint, n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT tsql.cut(v::text, n)';
CREATE OR REPLACE FUNCTION tsql.to_str(v double precision, n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS $$
  SELECT tsql.cut(CASE WHEN v = 0 THEN '0' WHEN abs(v) >= 1e-4 AND abs(v) < 1e6
    THEN pg_catalog.rtrim(pg_catalog.rtrim(pg_catalog.round(v::numeric, greatest(0, 5 - floor(log(abs(v)::numeric))::integer))::text, '0'), '.')
    ELSE v::text END, n) $$;
CREATE OR REPLACE FUNCTION tsql.to_str(v timestamp, n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT tsql.cut(tsql.convert_str(v, 0), n)';
CREATE OR REPLACE FUNCTION tsql.to_str(v date, n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT tsql.cut(to_char(v, ''YYYY-MM-DD''), n)';
CREATE OR REPLACE FUNCTION tsql.to_str(v time, n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT tsql.cut(to_char(v, ''HH24:MI:SS.US'') || ''0'', n)';
CREATE OR REPLACE FUNCTION tsql.to_str(v uuid, n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT tsql.cut(pg_catalog.upper(v::text), n)';
CREATE OR REPLACE FUNCTION tsql.to_str(v bytea, n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT tsql.cut(convert_from(v, ''UTF8''), n)';
CREATE OR REPLACE FUNCTION tsql.convert_str(v text, style integer) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT v';
CREATE OR REPLACE FUNCTION tsql.to_str(v tsql.money, n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT tsql.cut(tsql.convert_str(v, 0), n)';
CREATE OR REPLACE FUNCTION tsql.to_str(v tsql.smallmoney, n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT tsql.cut(tsql.convert_str(v::tsql.money, 0), n)';
CREATE OR REPLACE FUNCTION tsql.to_str(v integer, n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT tsql.cut(v::text, n)';
CREATE OR REPLACE FUNCTION tsql.convert_str(v numeric, style integer) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT v::text';
CREATE OR REPLACE FUNCTION tsql.convert_str(v tsql.money, style integer) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE style WHEN 1 THEN to_char(v, 'FM999,999,999,999,990.00') WHEN 2 THEN pg_catalog.round(v, 4)::text ELSE pg_catalog.round(v, 2)::text END $$;
CREATE OR REPLACE FUNCTION tsql.convert_str(v double precision, style integer) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT tsql.to_str(v, -1)::text';
CREATE OR REPLACE FUNCTION tsql.convert_str(v date, style integer) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT tsql.convert_str(v::timestamp, style)';
CREATE OR REPLACE FUNCTION tsql.convert_str(v timestamp, style integer) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE style
    WHEN 1 THEN to_char(v, 'MM/DD/YY') WHEN 101 THEN to_char(v, 'MM/DD/YYYY')
    WHEN 2 THEN to_char(v, 'YY.MM.DD') WHEN 102 THEN to_char(v, 'YYYY.MM.DD')
    WHEN 3 THEN to_char(v, 'DD/MM/YY') WHEN 103 THEN to_char(v, 'DD/MM/YYYY')
    WHEN 4 THEN to_char(v, 'DD.MM.YY') WHEN 104 THEN to_char(v, 'DD.MM.YYYY')
    WHEN 5 THEN to_char(v, 'DD-MM-YY') WHEN 105 THEN to_char(v, 'DD-MM-YYYY')
    WHEN 6 THEN to_char(v, 'DD Mon YY') WHEN 106 THEN to_char(v, 'DD Mon YYYY')
    WHEN 7 THEN to_char(v, 'Mon DD, YY') WHEN 107 THEN to_char(v, 'Mon DD, YYYY')
    WHEN 8 THEN to_char(v, 'HH24:MI:SS') WHEN 108 THEN to_char(v, 'HH24:MI:SS')
    WHEN 10 THEN to_char(v, 'MM-DD-YY') WHEN 110 THEN to_char(v, 'MM-DD-YYYY')
    WHEN 11 THEN to_char(v, 'YY/MM/DD') WHEN 111 THEN to_char(v, 'YYYY/MM/DD')
    WHEN 12 THEN to_char(v, 'YYMMDD') WHEN 112 THEN to_char(v, 'YYYYMMDD')
    WHEN 13 THEN to_char(v, 'DD Mon YYYY HH24:MI:SS:MS') WHEN 113 THEN to_char(v, 'DD Mon YYYY HH24:MI:SS:MS')
    WHEN 14 THEN to_char(v, 'HH24:MI:SS:MS') WHEN 114 THEN to_char(v, 'HH24:MI:SS:MS')
    WHEN 20 THEN to_char(v, 'YYYY-MM-DD HH24:MI:SS') WHEN 120 THEN to_char(v, 'YYYY-MM-DD HH24:MI:SS')
    WHEN 21 THEN to_char(v, 'YYYY-MM-DD HH24:MI:SS.MS') WHEN 121 THEN to_char(v, 'YYYY-MM-DD HH24:MI:SS.MS')
    WHEN 23 THEN to_char(v, 'YYYY-MM-DD') WHEN 126 THEN to_char(v, 'YYYY-MM-DD"T"HH24:MI:SS.MS')
    ELSE to_char(v, 'Mon ') || lpad(extract(day from v)::text, 2) || to_char(v, ' YYYY ')
         || lpad(to_char(v, 'FMHH12'), 2) || to_char(v, ':MIAM') END $$;
CREATE OR REPLACE FUNCTION tsql.str_to_dt(v text, style integer) RETURNS timestamp LANGUAGE sql STABLE AS $$
  SELECT CASE WHEN style IN (3, 103) THEN to_timestamp(v, 'DD/MM/YYYY HH24:MI:SS')::timestamp
    WHEN style IN (4, 104) THEN to_timestamp(v, 'DD.MM.YYYY HH24:MI:SS')::timestamp
    WHEN style IN (5, 105) THEN to_timestamp(v, 'DD-MM-YYYY HH24:MI:SS')::timestamp
    ELSE tsql.to_dt(v) END $$;

-- a string compared with a number is read as a number, as SQL Server converts it
CREATE OR REPLACE FUNCTION tsql.num(a text) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT CASE WHEN btrim(a) = '''' THEN 0 ELSE btrim(a)::numeric END';
DO $$ DECLARE op text; t text; f text; conv text; BEGIN
  FOREACH t IN ARRAY ARRAY['integer', 'numeric', 'bigint', 'smallint', 'double precision', 'real', 'timestamp', 'date', 'time', 'tsql.money', 'tsql.smallmoney'] LOOP
    conv := CASE t WHEN 'timestamp' THEN 'tsql.to_dt' WHEN 'date' THEN 'tsql.to_dt' WHEN 'time' THEN 'tsql.to_time' WHEN 'tsql.money' THEN 'tsql.to_money'
      WHEN 'tsql.smallmoney' THEN 'tsql.to_money' ELSE 'tsql.num' END;
    FOREACH op IN ARRAY ARRAY['=', '<>', '<', '>', '<=', '>='] LOOP
      f := 'cmp_' || md5(op || t);
      EXECUTE format('CREATE OR REPLACE FUNCTION tsql.%s(a citext, b %s) RETURNS boolean LANGUAGE sql IMMUTABLE AS %L', f || 'l', t, 'SELECT ' || conv || '(a::text) ' || op || ' b');
      EXECUTE format('CREATE OR REPLACE FUNCTION tsql.%s(a %s, b citext) RETURNS boolean LANGUAGE sql IMMUTABLE AS %L', f || 'r', t, 'SELECT a ' || op || ' ' || conv || '(b::text)');
      BEGIN
        EXECUTE format('CREATE OPERATOR tsql.%s (LEFTARG = citext, RIGHTARG = %s, FUNCTION = tsql.%s)', op, t, f || 'l');
        EXECUTE format('CREATE OPERATOR tsql.%s (LEFTARG = %s, RIGHTARG = citext, FUNCTION = tsql.%s)', op, t, f || 'r');
      EXCEPTION WHEN duplicate_function THEN NULL; END;
    END LOOP;
  END LOOP;
END $$;

-- a string stored into a number or date column converts as in SQL Server
CREATE OR REPLACE FUNCTION tsql.citext_int(v citext) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT tsql.to_int(v::text)';
CREATE OR REPLACE FUNCTION tsql.citext_bigint(v citext) RETURNS bigint LANGUAGE sql IMMUTABLE AS 'SELECT tsql.to_bigint(v::text)';
CREATE OR REPLACE FUNCTION tsql.citext_smallint(v citext) RETURNS smallint LANGUAGE sql IMMUTABLE AS 'SELECT tsql.to_smallint(v::text)';
CREATE OR REPLACE FUNCTION tsql.citext_numeric(v citext) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT tsql.num(v::text)';
CREATE OR REPLACE FUNCTION tsql.citext_float(v citext) RETURNS double precision LANGUAGE sql IMMUTABLE AS 'SELECT tsql.num(v::text)::double precision';
CREATE OR REPLACE FUNCTION tsql.citext_ts(v citext) RETURNS timestamp LANGUAGE sql STABLE AS 'SELECT tsql.to_dt(v::text)';
DO $$ BEGIN
  CREATE CAST (citext AS integer) WITH FUNCTION tsql.citext_int(citext) AS ASSIGNMENT;
  CREATE CAST (citext AS bigint) WITH FUNCTION tsql.citext_bigint(citext) AS ASSIGNMENT;
  CREATE CAST (citext AS smallint) WITH FUNCTION tsql.citext_smallint(citext) AS ASSIGNMENT;
  CREATE CAST (citext AS numeric) WITH FUNCTION tsql.citext_numeric(citext) AS ASSIGNMENT;
  CREATE CAST (citext AS double precision) WITH FUNCTION tsql.citext_float(citext) AS ASSIGNMENT;
  CREATE CAST (citext AS timestamp) WITH FUNCTION tsql.citext_ts(citext) AS ASSIGNMENT;
EXCEPTION WHEN duplicate_object THEN NULL; END $$;

-- a whole number stored into a date column counts days from 1900-01-01, as SQL Server converts it
CREATE OR REPLACE FUNCTION tsql.int_ts(v integer) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT timestamp ''1900-01-01'' + v * interval ''1 day''';
DO $$ BEGIN
  CREATE CAST (integer AS timestamp) WITH FUNCTION tsql.int_ts(integer) AS ASSIGNMENT;
EXCEPTION WHEN duplicate_object THEN NULL; END $$;

-- date parts: p is one of year quarter month dayofyear day week weekday hour minute second millisecond
CREATE OR REPLACE FUNCTION tsql.dateadd(p text, n numeric, d timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$
  SELECT d + trunc(n) * CASE p WHEN 'year' THEN interval '1 year' WHEN 'quarter' THEN interval '3 months'
    WHEN 'month' THEN interval '1 month' WHEN 'week' THEN interval '7 days' WHEN 'hour' THEN interval '1 hour'
    WHEN 'minute' THEN interval '1 minute' WHEN 'second' THEN interval '1 second'
    WHEN 'millisecond' THEN interval '1 millisecond' ELSE interval '1 day' END $$;
CREATE OR REPLACE FUNCTION tsql.datediff(p text, a timestamp, b timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE p
    WHEN 'year' THEN extract(year from b)::integer - extract(year from a)::integer
    WHEN 'quarter' THEN (extract(year from b)::integer * 4 + extract(quarter from b)::integer) - (extract(year from a)::integer * 4 + extract(quarter from a)::integer)
    WHEN 'month' THEN (extract(year from b)::integer * 12 + extract(month from b)::integer) - (extract(year from a)::integer * 12 + extract(month from a)::integer)
    WHEN 'week' THEN ((b::date - extract(dow from b)::integer) - (a::date - extract(dow from a)::integer)) / 7
    WHEN 'hour' THEN (b::date - a::date) * 24 + extract(hour from b)::integer - extract(hour from a)::integer
    WHEN 'minute' THEN ((b::date - a::date) * 24 + extract(hour from b)::integer - extract(hour from a)::integer) * 60
      + extract(minute from b)::integer - extract(minute from a)::integer
    WHEN 'second' THEN (extract(epoch from date_trunc('second', b)) - extract(epoch from date_trunc('second', a)))::integer
    WHEN 'millisecond' THEN pg_catalog.round(extract(epoch from b - a) * 1000)::integer
    ELSE b::date - a::date END $$;
CREATE OR REPLACE FUNCTION tsql.datepart(p text, d timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE p WHEN 'year' THEN extract(year from d) WHEN 'quarter' THEN extract(quarter from d)
    WHEN 'month' THEN extract(month from d) WHEN 'dayofyear' THEN extract(doy from d)
    WHEN 'week' THEN (extract(doy from d)::integer + extract(dow from date_trunc('year', d))::integer - 1) / 7 + 1
    WHEN 'weekday' THEN extract(dow from d) + 1 WHEN 'hour' THEN extract(hour from d)
    WHEN 'minute' THEN extract(minute from d) WHEN 'second' THEN floor(extract(second from d))
    WHEN 'millisecond' THEN floor(extract(milliseconds from d))::integer % 1000 ELSE extract(day from d) END::integer $$;
CREATE OR REPLACE FUNCTION tsql.datename(p text, d timestamp) RETURNS citext LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE p WHEN 'month' THEN to_char(d, 'FMMonth') WHEN 'weekday' THEN to_char(d, 'FMDay') ELSE tsql.datepart(p, d)::text END::citext $$;
CREATE OR REPLACE FUNCTION tsql.eomonth(d timestamp, n integer DEFAULT 0) RETURNS date LANGUAGE sql IMMUTABLE AS $$
  SELECT (date_trunc('month', d) + (n + 1) * interval '1 month' - interval '1 day')::date $$;

-- strings (results are citext so that they compare without regard to case)
CREATE OR REPLACE FUNCTION tsql.len(s text) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT length(pg_catalog.rtrim(s, '' ''))';
CREATE OR REPLACE FUNCTION tsql.charindex(f text, s text, st integer DEFAULT 1) RETURNS integer LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE WHEN f IS NULL OR s IS NULL THEN NULL WHEN strpos(pg_catalog.lower(substr(s, greatest(st, 1))), pg_catalog.lower(f)) = 0 THEN 0
    ELSE strpos(pg_catalog.lower(substr(s, greatest(st, 1))), pg_catalog.lower(f)) + greatest(st, 1) - 1 END $$;
CREATE OR REPLACE FUNCTION tsql.left(s text, n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT pg_catalog.left(s, greatest(n, 0))::citext';
CREATE OR REPLACE FUNCTION tsql.right(s text, n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT pg_catalog.right(s, greatest(n, 0))::citext';
CREATE OR REPLACE FUNCTION tsql.substring(s text, st integer, n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE WHEN st + n <= 1 THEN '' ELSE substr(s, greatest(st, 1), n - greatest(1 - st, 0)) END::citext $$;
CREATE OR REPLACE FUNCTION tsql.substring(s bytea, st integer, n integer) RETURNS bytea LANGUAGE sql IMMUTABLE AS 'SELECT substr(s, greatest(st, 1), n - greatest(1 - st, 0))';
CREATE OR REPLACE FUNCTION tsql.ltrim(s text) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT pg_catalog.ltrim(s, '' '')::citext';
CREATE OR REPLACE FUNCTION tsql.rtrim(s text) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT pg_catalog.rtrim(s, '' '')::citext';
CREATE OR REPLACE FUNCTION tsql.trim(s text) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT btrim(s, '' '')::citext';
CREATE OR REPLACE FUNCTION tsql.upper(s text) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT pg_catalog.upper(s)::citext';
CREATE OR REPLACE FUNCTION tsql.lower(s text) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT pg_catalog.lower(s)::citext';
CREATE OR REPLACE FUNCTION tsql.reverse(s text) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT pg_catalog.reverse(s)::citext';
CREATE OR REPLACE FUNCTION tsql.replace(s text, f text, r text) RETURNS citext LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE WHEN f = '' THEN s ELSE regexp_replace(s, regexp_replace(f, '([.^$*+?()\[\]{}|\\])', '\\\1', 'g'),
    pg_catalog.replace(r, '\', '\\'), 'gi') END::citext $$;
CREATE OR REPLACE FUNCTION tsql.space(n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT repeat('' '', n)::citext';
CREATE OR REPLACE FUNCTION tsql.replicate(s text, n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT repeat(s, n)::citext';
CREATE OR REPLACE FUNCTION tsql.char(n integer) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT chr(n)::citext';
CREATE OR REPLACE FUNCTION tsql.str(f double precision, len integer DEFAULT 10, d integer DEFAULT 0) RETURNS citext LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE WHEN length(v) > len THEN repeat('*', len) ELSE lpad(v, len) END::citext
  FROM (SELECT pg_catalog.round(f::numeric, greatest(d, 0))::text AS v) q $$;
CREATE OR REPLACE FUNCTION tsql.isnumeric(s text) RETURNS integer LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE WHEN btrim(s) ~ '^[+-]?(\d+\.?\d*|\.\d+)([eE][+-]?\d+)?$' THEN 1 ELSE 0 END $$;
CREATE OR REPLACE FUNCTION tsql.isdate(s text) RETURNS integer LANGUAGE plpgsql STABLE AS $$
  BEGIN PERFORM tsql.to_dt(s); RETURN CASE WHEN s IS NULL THEN 0 ELSE 1 END; EXCEPTION WHEN others THEN RETURN 0; END $$;

-- SUM and AVG of integers stay integers, as in SQL Server
CREATE OR REPLACE FUNCTION tsql.avg_int(s bigint[]) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT CASE WHEN s[1] = 0 THEN NULL ELSE (s[2] / s[1])::integer END';
CREATE OR REPLACE FUNCTION tsql.sum_i2(s integer, v smallint) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT CASE WHEN v IS NULL THEN s ELSE coalesce(s, 0) + v END';
DO $$ BEGIN
  CREATE AGGREGATE tsql.sum(integer) (SFUNC = int4pl, STYPE = integer);
  CREATE AGGREGATE tsql.sum(smallint) (SFUNC = tsql.sum_i2, STYPE = integer);
  CREATE AGGREGATE tsql.sum(bigint) (SFUNC = int8pl, STYPE = bigint);
  CREATE AGGREGATE tsql.sum(numeric) (SFUNC = numeric_add, STYPE = numeric);
  CREATE AGGREGATE tsql.sum(double precision) (SFUNC = float8pl, STYPE = double precision);
  CREATE AGGREGATE tsql.sum(real) (SFUNC = float4pl, STYPE = real);
  CREATE AGGREGATE tsql.avg(integer) (SFUNC = int4_avg_accum, STYPE = bigint[], FINALFUNC = tsql.avg_int, INITCOND = '{0,0}');
  CREATE AGGREGATE tsql.avg(smallint) (SFUNC = int2_avg_accum, STYPE = bigint[], FINALFUNC = tsql.avg_int, INITCOND = '{0,0}');
  CREATE AGGREGATE tsql.avg(numeric) (SFUNC = numeric_avg_accum, STYPE = internal, FINALFUNC = numeric_avg, COMBINEFUNC = numeric_avg_combine, SERIALFUNC = numeric_avg_serialize, DESERIALFUNC = numeric_avg_deserialize);
  CREATE AGGREGATE tsql.avg(double precision) (SFUNC = float8_accum, STYPE = double precision[], FINALFUNC = float8_avg, INITCOND = '{0,0,0}');
EXCEPTION WHEN duplicate_function THEN NULL; END $$;

-- ROUND(x, n[, truncate])
CREATE OR REPLACE FUNCTION tsql.round(v numeric, n integer, f integer DEFAULT 0) RETURNS numeric LANGUAGE sql IMMUTABLE AS
  'SELECT CASE WHEN f = 0 THEN pg_catalog.round(v, n) ELSE trunc(v, n) END';
CREATE OR REPLACE FUNCTION tsql.round(v double precision, n integer, f integer DEFAULT 0) RETURNS double precision LANGUAGE sql IMMUTABLE AS
  'SELECT (CASE WHEN f = 0 THEN pg_catalog.round(v::numeric, n) ELSE trunc(v::numeric, n) END)::double precision';
CREATE OR REPLACE FUNCTION tsql.round(v integer, n integer, f integer DEFAULT 0) RETURNS integer LANGUAGE sql IMMUTABLE AS
  'SELECT (CASE WHEN f = 0 THEN pg_catalog.round(v::numeric, n) ELSE trunc(v::numeric, n) END)::integer';

-- ISNULL(x, '') on a number or a date gives 0 or 1900-01-01, as the implicit conversion of '' does
CREATE OR REPLACE FUNCTION tsql.blank_of(v anyelement) RETURNS anyelement LANGUAGE plpgsql STABLE AS $$
  DECLARE r v%TYPE;
  BEGIN
    BEGIN EXECUTE format('SELECT %L::%s', '', pg_typeof(v)) INTO r;
    EXCEPTION WHEN others THEN
      BEGIN EXECUTE format('SELECT 0::%s', pg_typeof(v)) INTO r;
      EXCEPTION WHEN others THEN EXECUTE format('SELECT %L::%s', '1900-01-01', pg_typeof(v)) INTO r; END;
    END;
    RETURN r;
  END $$;

-- ISNULL(x, 0) takes the type of x, as SQL Server converts the replacement: on a date 0 is 1900-01-01
CREATE OR REPLACE FUNCTION tsql.isnull(v anycompatible, d anycompatible) RETURNS anycompatible LANGUAGE sql IMMUTABLE AS 'SELECT coalesce(v, d)';
CREATE OR REPLACE FUNCTION tsql.isnull(v timestamp, d integer) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT coalesce(v, tsql.to_dt(d))';

-- rowversion columns take the next value of their database's counter on every update
CREATE OR REPLACE FUNCTION tsql.rowversion_trg() RETURNS trigger LANGUAGE plpgsql AS $$
  BEGIN NEW := jsonb_populate_record(NEW, jsonb_build_object(TG_ARGV[0], nextval(TG_ARGV[1]))); RETURN NEW; END $$;

-- catalog: names and declared T-SQL types are kept in comments, 'Name:type' on columns and 'Name' on tables
CREATE OR REPLACE FUNCTION tsql.sqltype(c text, pgtype text) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE WHEN c LIKE '%:%' THEN split_part(c, ':', 2)
    ELSE CASE WHEN pgtype IN ('integer') THEN 'int' WHEN pgtype = 'bigint' THEN 'bigint' WHEN pgtype = 'smallint' THEN 'smallint'
      WHEN pgtype LIKE 'numeric%' THEN pg_catalog.replace(pgtype, 'numeric', 'decimal') WHEN pgtype = 'double precision' THEN 'float'
      WHEN pgtype = 'real' THEN 'real' WHEN pgtype LIKE 'timestamp%' THEN 'datetime' WHEN pgtype = 'date' THEN 'date'
      WHEN pgtype LIKE 'time%' THEN 'time' WHEN pgtype = 'bytea' THEN 'varbinary(max)' WHEN pgtype = 'uuid' THEN 'uniqueidentifier'
      WHEN pgtype = 'boolean' THEN 'bit' ELSE 'nvarchar(max)' END END $$;
CREATE OR REPLACE FUNCTION tsql.object_id(name text, typ text, db text) RETURNS integer LANGUAGE plpgsql STABLE AS $$
  DECLARE parts text[]; obj text; sch text; k text; r oid;
  BEGIN
    IF name IS NULL THEN RETURN NULL; END IF;
    parts := string_to_array(pg_catalog.replace(pg_catalog.replace(pg_catalog.replace(btrim(name), '[', ''), ']', ''), '"', ''), '.');
    obj := pg_catalog.lower(parts[array_length(parts, 1)]);
    sch := CASE WHEN array_length(parts, 1) >= 3 AND parts[array_length(parts, 1) - 2] <> '' THEN pg_catalog.lower(parts[array_length(parts, 1) - 2]) ELSE db END;
    k := CASE pg_catalog.upper(btrim(coalesce(typ, ''))) WHEN 'U' THEN 'rp' WHEN 'V' THEN 'v' WHEN 'TR' THEN '' ELSE 'rpvS' END;
    IF pg_catalog.left(obj, 1) = '#' THEN
      SELECT c.oid INTO r FROM pg_class c WHERE c.relnamespace = pg_my_temp_schema() AND c.relname = obj AND strpos(k, c.relkind::text) > 0;
    ELSE
      SELECT c.oid INTO r FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace
        WHERE n.nspname = sch AND c.relname = obj AND strpos(k, c.relkind::text) > 0;
    END IF;
    IF r IS NULL AND pg_catalog.upper(btrim(coalesce(typ, ''))) IN ('', 'TR') THEN
      SELECT t.oid INTO r FROM pg_trigger t JOIN pg_class c ON c.oid = t.tgrelid JOIN pg_namespace n ON n.oid = c.relnamespace
        WHERE n.nspname = sch AND t.tgname = obj AND NOT t.tgisinternal;
    END IF;
    RETURN r::bigint::integer;
  END $$;
CREATE OR REPLACE FUNCTION tsql.objectproperty(id integer, prop text) RETURNS integer LANGUAGE sql STABLE AS $$
  SELECT CASE pg_catalog.lower(prop) WHEN 'isusertable' THEN (c.relkind IN ('r', 'p') AND c.relpersistence <> 't')::integer
    WHEN 'istable' THEN (c.relkind IN ('r', 'p'))::integer WHEN 'isview' THEN (c.relkind = 'v')::integer
    WHEN 'tablehasidentity' THEN (EXISTS (SELECT 1 FROM pg_attribute a WHERE a.attrelid = c.oid AND a.attidentity <> ''))::integer
    ELSE NULL END FROM pg_class c WHERE c.oid = id::bigint::oid $$;
CREATE OR REPLACE FUNCTION tsql.sysobjects(db text) RETURNS TABLE(name citext, id integer, xtype citext, type citext, uid smallint, parent_obj integer, crdate timestamp)
  LANGUAGE sql STABLE AS $$
  SELECT coalesce(obj_description(c.oid, 'pg_class'), c.relname)::citext, c.oid::bigint::integer,
    (CASE c.relkind WHEN 'v' THEN 'V' ELSE 'U' END)::citext, (CASE c.relkind WHEN 'v' THEN 'V' ELSE 'U' END)::citext,
    1::smallint, 0, timestamp '2000-01-01'
  FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace WHERE n.nspname = db AND c.relkind IN ('r', 'v', 'p') $$;
CREATE OR REPLACE FUNCTION tsql.information_schema_tables(db text) RETURNS TABLE(table_catalog citext, table_schema citext, table_name citext, table_type citext)
  LANGUAGE sql STABLE AS $$
  SELECT db::citext, 'dbo'::citext, coalesce(obj_description(c.oid, 'pg_class'), c.relname)::citext,
    (CASE c.relkind WHEN 'v' THEN 'VIEW' ELSE 'BASE TABLE' END)::citext
  FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace WHERE n.nspname = db AND c.relkind IN ('r', 'v', 'p')
  ORDER BY c.relname $$;
CREATE OR REPLACE FUNCTION tsql.information_schema_columns(db text) RETURNS TABLE(table_catalog citext, table_schema citext, table_name citext,
    column_name citext, ordinal_position integer, column_default citext, is_nullable citext, data_type citext,
    character_maximum_length integer, numeric_precision smallint, numeric_scale integer, datetime_precision smallint, collation_name citext)
  LANGUAGE sql STABLE AS $$
  SELECT db::citext, 'dbo'::citext, coalesce(obj_description(c.oid, 'pg_class'), c.relname)::citext,
    coalesce(split_part(col_description(c.oid, a.attnum), ':', 1), a.attname)::citext,
    (row_number() OVER (PARTITION BY c.oid ORDER BY a.attnum))::integer, pg_get_expr(d.adbin, d.adrelid)::citext,
    (CASE WHEN a.attnotnull THEN 'NO' ELSE 'YES' END)::citext, split_part(t.st, '(', 1)::citext,
    CASE WHEN t.st LIKE '%char(%' OR t.st LIKE '%binary(%' THEN
      CASE WHEN t.st LIKE '%(max)' THEN -1 ELSE substring(t.st from '\((\d+)\)')::integer END
      WHEN t.st IN ('text', 'ntext', 'image') THEN 2147483647 END,
    CASE split_part(t.st, '(', 1) WHEN 'int' THEN 10 WHEN 'bigint' THEN 19 WHEN 'smallint' THEN 5 WHEN 'tinyint' THEN 3
      WHEN 'money' THEN 19 WHEN 'smallmoney' THEN 10 WHEN 'float' THEN 53 WHEN 'real' THEN 24
      WHEN 'decimal' THEN coalesce(substring(t.st from '\((\d+)'), '18')::integer WHEN 'numeric' THEN coalesce(substring(t.st from '\((\d+)'), '18')::integer END::smallint,
    CASE split_part(t.st, '(', 1) WHEN 'int' THEN 0 WHEN 'bigint' THEN 0 WHEN 'smallint' THEN 0 WHEN 'tinyint' THEN 0
      WHEN 'money' THEN 4 WHEN 'smallmoney' THEN 4 WHEN 'decimal' THEN coalesce(substring(t.st from ',(\d+)'), '0')::integer
      WHEN 'numeric' THEN coalesce(substring(t.st from ',(\d+)'), '0')::integer END,
    CASE WHEN t.st IN ('datetime', 'smalldatetime', 'date', 'time', 'datetime2') THEN 3 END::smallint,
    CASE WHEN t.st LIKE '%char%' OR t.st LIKE '%text' THEN 'SQL_Latin1_General_CP1_CI_AS' END::citext
  FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace
    JOIN pg_attribute a ON a.attrelid = c.oid AND a.attnum > 0 AND NOT a.attisdropped
    LEFT JOIN pg_attrdef d ON d.adrelid = c.oid AND d.adnum = a.attnum
    CROSS JOIN LATERAL (SELECT tsql.sqltype(col_description(c.oid, a.attnum), format_type(a.atttypid, a.atttypmod)) AS st) t
  WHERE n.nspname = db AND c.relkind IN ('r', 'v', 'p')
  ORDER BY c.relname, a.attnum $$;
CREATE OR REPLACE FUNCTION tsql.identity_columns(db text) RETURNS TABLE(object_id integer, name citext, column_id integer, seed_value bigint, increment_value bigint, last_value bigint)
  LANGUAGE sql STABLE AS $$
  SELECT c.oid::bigint::integer, coalesce(split_part(col_description(c.oid, a.attnum), ':', 1), a.attname)::citext, a.attnum::integer,
    s.seqstart, s.seqincrement, pg_sequence_last_value(s.seqrelid)
  FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace
    JOIN pg_attribute a ON a.attrelid = c.oid AND a.attnum > 0 AND a.attidentity <> ''
    LEFT JOIN pg_depend dp ON dp.refobjid = c.oid AND dp.refobjsubid = a.attnum AND dp.deptype = 'i' AND dp.classid = 'pg_class'::regclass
    LEFT JOIN pg_sequence s ON s.seqrelid = dp.objid
  WHERE n.nspname = db OR c.relnamespace = pg_my_temp_schema() $$;
CREATE OR REPLACE FUNCTION tsql.sys_objects(db text) RETURNS TABLE(name citext, object_id integer, type citext, type_desc citext)
  LANGUAGE sql STABLE AS $$
  SELECT s.name, s.id, s.xtype, (CASE s.xtype WHEN 'V' THEN 'VIEW' ELSE 'USER_TABLE' END)::citext FROM tsql.sysobjects(db) s $$;
DROP FUNCTION IF EXISTS tsql.sys_columns(text); -- its columns grew
CREATE OR REPLACE FUNCTION tsql.sys_columns(db text) RETURNS TABLE(object_id integer, name citext, column_id integer, is_identity integer, is_nullable integer, default_object_id integer)
  LANGUAGE sql STABLE AS $$
  SELECT c.oid::bigint::integer, coalesce(split_part(col_description(c.oid, a.attnum), ':', 1), a.attname)::citext, a.attnum::integer,
    (a.attidentity <> '')::integer, (NOT a.attnotnull)::integer, a.atthasdef::integer
  FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace JOIN pg_attribute a ON a.attrelid = c.oid AND a.attnum > 0 AND NOT a.attisdropped
  WHERE n.nspname = db AND c.relkind IN ('r', 'v', 'p') $$;

-- identity columns: after explicit ids (SET IDENTITY_INSERT) the next id follows the highest; DBCC CHECKIDENT RESEED
CREATE OR REPLACE FUNCTION tsql.identity_sync(tbl text, col text) RETURNS void LANGUAGE plpgsql AS $$
  DECLARE s text := pg_get_serial_sequence(tbl, col); m bigint; lv bigint; called boolean;
  BEGIN
    EXECUTE format('SELECT max(%I) FROM %s', col, tbl) INTO m;
    EXECUTE format('SELECT last_value, is_called FROM %s', s) INTO lv, called;
    IF m IS NOT NULL AND (m > lv OR (m = lv AND NOT called)) THEN PERFORM setval(s, m, true); END IF;
  END $$;
CREATE OR REPLACE FUNCTION tsql.reseed(s text, n bigint) RETURNS void LANGUAGE plpgsql AS $$
  DECLARE called boolean;
  BEGIN
    EXECUTE format('SELECT is_called FROM %s', s) INTO called;
    PERFORM setval(s, n, called);
  END $$;
