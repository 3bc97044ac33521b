-- Stand-in for Microsoft SQL Server: catalog, functions, operators and views that the T-SQL needs in PostgreSQL (run at every start).
CREATE SCHEMA IF NOT EXISTS tsql;
CREATE SCHEMA IF NOT EXISTS master;
CREATE EXTENSION IF NOT EXISTS citext SCHEMA tsql;
SET search_path TO tsql, public;

-- Catalog: SQL Server databases (one schema each, lower-case name), procedures, spellings of column names.
CREATE TABLE IF NOT EXISTS tsql.databases (dbid serial, name citext PRIMARY KEY);
INSERT INTO tsql.databases (name) SELECT 'master' WHERE NOT EXISTS (SELECT 1 FROM tsql.databases WHERE name = 'master');
CREATE TABLE IF NOT EXISTS tsql.procedures (id serial, db text, name citext, body text, PRIMARY KEY (db, name));
CREATE TABLE IF NOT EXISTS tsql.spellings (lname text PRIMARY KEY, spelling text);

-- Number in a text, NULL when it is none.
CREATE OR REPLACE FUNCTION tsql.num(v text) RETURNS numeric LANGUAGE sql IMMUTABLE AS
$$ SELECT CASE WHEN v ~ '^\s*[-+]?[0-9]*\.?[0-9]+\s*$' THEN trim(v)::numeric END $$;
-- CONVERT(INT, x): a blank string gives 0.
CREATE OR REPLACE FUNCTION tsql.toint(v text) RETURNS int LANGUAGE sql IMMUTABLE AS
$$ SELECT CASE WHEN trim(v) = '' THEN 0 ELSE trim(v)::int END $$;
CREATE OR REPLACE FUNCTION tsql.toint(v numeric) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT trunc(v)::int $$;
CREATE OR REPLACE FUNCTION tsql.cat(a text, b text) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT a || b $$;
CREATE OR REPLACE FUNCTION tsql.eq_tn(a text, b numeric) RETURNS bool LANGUAGE sql IMMUTABLE AS $$ SELECT tsql.num(a) = b $$;
CREATE OR REPLACE FUNCTION tsql.ne_tn(a text, b numeric) RETURNS bool LANGUAGE sql IMMUTABLE AS $$ SELECT tsql.num(a) <> b $$;
CREATE OR REPLACE FUNCTION tsql.eq_nt(a numeric, b text) RETURNS bool LANGUAGE sql IMMUTABLE AS $$ SELECT a = tsql.num(b) $$;
CREATE OR REPLACE FUNCTION tsql.ne_nt(a numeric, b text) RETURNS bool LANGUAGE sql IMMUTABLE AS $$ SELECT a <> tsql.num(b) $$;
CREATE OR REPLACE FUNCTION tsql.eq_dt(a timestamp, b text) RETURNS bool LANGUAGE sql STABLE AS $$ SELECT a = b::timestamp $$;
CREATE OR REPLACE FUNCTION tsql.ne_dt(a timestamp, b text) RETURNS bool LANGUAGE sql STABLE AS $$ SELECT a <> b::timestamp $$;
CREATE OR REPLACE FUNCTION tsql.lt_dt(a timestamp, b text) RETURNS bool LANGUAGE sql STABLE AS $$ SELECT a < b::timestamp $$;
CREATE OR REPLACE FUNCTION tsql.le_dt(a timestamp, b text) RETURNS bool LANGUAGE sql STABLE AS $$ SELECT a <= b::timestamp $$;
CREATE OR REPLACE FUNCTION tsql.gt_dt(a timestamp, b text) RETURNS bool LANGUAGE sql STABLE AS $$ SELECT a > b::timestamp $$;
CREATE OR REPLACE FUNCTION tsql.ge_dt(a timestamp, b text) RETURNS bool LANGUAGE sql STABLE AS $$ SELECT a >= b::timestamp $$;
-- Text compares without regard to case, as under SQL Server's default collation (pg_catalog follows tsql in the search path).
CREATE OR REPLACE FUNCTION tsql.eq_tt(a text, b text) RETURNS bool LANGUAGE sql IMMUTABLE AS $$ SELECT texteq(lower(a), lower(b)) $$;
CREATE OR REPLACE FUNCTION tsql.ne_tt(a text, b text) RETURNS bool LANGUAGE sql IMMUTABLE AS $$ SELECT textne(lower(a), lower(b)) $$;
CREATE OR REPLACE FUNCTION tsql.like_tt(a text, b text) RETURNS bool LANGUAGE sql IMMUTABLE AS $$ SELECT texticlike(a, b) $$;
CREATE OR REPLACE FUNCTION tsql.nlike_tt(a text, b text) RETURNS bool LANGUAGE sql IMMUTABLE AS $$ SELECT texticnlike(a, b) $$;

-- SQL Server's implicit conversions: text + text joins, text compared with a number as a number, a date with a text as a date;
-- text with text without regard to case.
DO $$
DECLARE o text[];
BEGIN
  FOREACH o SLICE 1 IN ARRAY ARRAY[['+','text','text','cat'], ['=','text','numeric','eq_tn'], ['<>','text','numeric','ne_tn'],
      ['=','numeric','text','eq_nt'], ['<>','numeric','text','ne_nt'], ['=','timestamp','text','eq_dt'], ['<>','timestamp','text','ne_dt'],
      ['<','timestamp','text','lt_dt'], ['<=','timestamp','text','le_dt'], ['>','timestamp','text','gt_dt'], ['>=','timestamp','text','ge_dt'],
      ['=','text','text','eq_tt'], ['<>','text','text','ne_tt'], ['~~','text','text','like_tt'], ['!~~','text','text','nlike_tt']] LOOP
    BEGIN
      EXECUTE format('CREATE OPERATOR tsql.%s (LEFTARG = %s, RIGHTARG = %s, FUNCTION = tsql.%s)', o[1], o[2], o[3], o[4]);
    EXCEPTION WHEN duplicate_function THEN NULL;
    END;
  END LOOP;
END $$;

-- sysdatabases, sysobjects, syscolumns and INFORMATION_SCHEMA.COLUMNS of the current database (schema).
CREATE OR REPLACE VIEW tsql.sysdatabases AS SELECT name, dbid FROM tsql.databases;
CREATE OR REPLACE VIEW tsql.sysobjects AS
  SELECT c.oid::int AS id, c.relname::citext AS name, (CASE c.relkind WHEN 'v' THEN 'V' ELSE 'U' END)::citext AS xtype
  FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace
  WHERE n.nspname = current_schema() AND c.relkind IN ('r', 'v')
  UNION ALL
  SELECT -p.id, p.name, 'P'::citext FROM tsql.procedures p WHERE p.db = current_schema();
CREATE OR REPLACE VIEW tsql.syscolumns AS
  SELECT a.attrelid::int AS id, COALESCE(s.spelling, a.attname)::citext AS name, a.attnum::int AS colid,
    CASE a.atttypid::int WHEN 23 THEN 56 WHEN 21 THEN 52 WHEN 20 THEN 127 WHEN 1043 THEN 167 WHEN 1042 THEN 175 WHEN 25 THEN 35
      WHEN 1114 THEN 61 WHEN 1082 THEN 40 WHEN 1700 THEN 106 WHEN 17 THEN 165 WHEN 701 THEN 62 WHEN 700 THEN 59 WHEN 16 THEN 104 END AS xtype
  FROM pg_attribute a JOIN pg_class c ON c.oid = a.attrelid JOIN pg_namespace n ON n.oid = c.relnamespace
    LEFT JOIN tsql.spellings s ON s.lname = a.attname::text
  WHERE n.nspname = current_schema() AND c.relkind IN ('r', 'v') AND a.attnum > 0 AND NOT a.attisdropped;
CREATE OR REPLACE VIEW tsql.columns_v AS
  SELECT current_schema()::citext AS table_catalog, 'dbo'::citext AS table_schema, c.relname::citext AS table_name,
    COALESCE(s.spelling, a.attname)::citext AS column_name, a.attnum::int AS ordinal_position, format_type(a.atttypid, a.atttypmod)::citext AS data_type
  FROM pg_attribute a JOIN pg_class c ON c.oid = a.attrelid JOIN pg_namespace n ON n.oid = c.relnamespace
    LEFT JOIN tsql.spellings s ON s.lname = a.attname::text
  WHERE n.nspname = current_schema() AND c.relkind IN ('r', 'v') AND a.attnum > 0 AND NOT a.attisdropped;

-- OBJECT_ID(N'dbo.X', N'U'): id of X in the current database, or NULL.
CREATE OR REPLACE FUNCTION tsql.object_id(n text, t text DEFAULT NULL) RETURNS int LANGUAGE sql STABLE AS
$$ SELECT id FROM tsql.sysobjects WHERE name = regexp_replace(translate(n, '[]', ''), '^.*\.', '')::citext AND (t IS NULL OR xtype = trim(t)::citext) LIMIT 1 $$;
