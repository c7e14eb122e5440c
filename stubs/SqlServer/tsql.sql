-- The T-SQL functions and operators that PostgreSQL lacks, for the SQL Server stand-in
-- (traducao.py): schema tsql, on every session's search_path. Run at each start.
CREATE SCHEMA IF NOT EXISTS tsql;
CREATE OR REPLACE FUNCTION tsql.year(timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT extract(year FROM $1)::int';
CREATE OR REPLACE FUNCTION tsql.month(timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT extract(month FROM $1)::int';
CREATE OR REPLACE FUNCTION tsql.day(timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT extract(day FROM $1)::int';
-- NULL when the session has inserted no identity yet, as in SQL Server.
CREATE OR REPLACE FUNCTION tsql.scope_identity() RETURNS numeric(38, 0) LANGUAGE plpgsql AS
  'BEGIN RETURN lastval(); EXCEPTION WHEN object_not_in_prerequisite_state THEN RETURN NULL; END';
-- FORMAT(number, pattern) with .NET's digit placeholders (as SQL Server's us_english session):
-- the integer part padded with zeros from the pattern's first 0, the decimals rounded away from
-- zero to the pattern's places, those after its last 0 only when not zero.
CREATE OR REPLACE FUNCTION tsql.number_to_str(numeric, text) RETURNS text LANGUAGE plpgsql IMMUTABLE AS $$
DECLARE
  inteiro text := split_part($2, '.', 1);
  decimais text := CASE WHEN position('.' IN $2) > 0 THEN split_part($2, '.', 2) ELSE '' END;
  valor numeric := round(abs($1), length(decimais));
  digitos text := trunc(valor)::text;
  fracao text := CASE WHEN length(decimais) > 0 THEN split_part(valor::text, '.', 2) ELSE '' END;
  minimo int := CASE WHEN position('0' IN inteiro) > 0 THEN length(inteiro) - position('0' IN inteiro) + 1 ELSE 0 END;
  fixas int := length(decimais) - coalesce(nullif(position('0' IN reverse(decimais)), 0) - 1, length(decimais));
BEGIN
  IF digitos = '0' AND minimo = 0 THEN digitos := ''; END IF;
  IF length(digitos) < minimo THEN digitos := lpad(digitos, minimo, '0'); END IF;
  fracao := rtrim(fracao, '0');
  IF length(fracao) < fixas THEN fracao := rpad(fracao, fixas, '0'); END IF;
  RETURN CASE WHEN $1 < 0 AND valor <> 0 THEN '-' ELSE '' END || digitos || CASE WHEN fracao <> '' THEN '.' || fracao ELSE '' END;
END$$;
CREATE OR REPLACE FUNCTION tsql.number_to_str(double precision, text) RETURNS text LANGUAGE sql IMMUTABLE AS
  'SELECT tsql.number_to_str($1::numeric, $2)';
-- bit columns are boolean: they compare with 1 and 0 and take them.
CREATE OR REPLACE FUNCTION tsql.bit_igual(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 = ($2 <> 0)';
CREATE OR REPLACE FUNCTION tsql.bit_diferente(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 <> ($2 <> 0)';
UPDATE pg_cast SET castcontext = 'a' WHERE castsource = 'integer'::regtype AND casttarget = 'boolean'::regtype;
DO $$BEGIN
  IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprnamespace = 'tsql'::regnamespace) THEN
    -- + on strings joins them.
    CREATE OPERATOR tsql.+ (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);
    CREATE OPERATOR tsql.= (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = tsql.bit_igual);
    CREATE OPERATOR tsql.<> (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = tsql.bit_diferente);
  END IF;
END$$;
-- The catalog views that SqlClient's GetSchema("DataTypes") reads (CLR and table types: none here).
CREATE SCHEMA IF NOT EXISTS sys;
CREATE TABLE IF NOT EXISTS sys.assemblies (name text, assembly_id int);
CREATE TABLE IF NOT EXISTS sys.assembly_types (assembly_id int, assembly_class text, is_nullable boolean,
  is_fixed_length boolean, max_length smallint);
CREATE TABLE IF NOT EXISTS sys.types (name text, is_nullable boolean, max_length smallint, is_table_type boolean);
-- sys.databases: each database is a schema (named in lower case, compared as SQL Server does, without case).
CREATE EXTENSION IF NOT EXISTS citext SCHEMA tsql;
CREATE OR REPLACE VIEW sys.databases AS SELECT nspname::text::tsql.citext AS name, oid::int AS database_id
  FROM pg_namespace WHERE nspname NOT LIKE 'pg\_%' AND nspname NOT IN ('information_schema', 'public', 'sys', 'tsql');
CREATE OR REPLACE FUNCTION tsql.assemblyproperty(text, text) RETURNS text LANGUAGE sql AS 'SELECT NULL::text';
