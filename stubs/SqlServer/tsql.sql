-- The T-SQL functions and operators that PostgreSQL lacks, for the SQL Server stand-in
-- (traducao.py): schema tsql, on every session's search_path. Run at each start.
CREATE SCHEMA IF NOT EXISTS tsql;
CREATE OR REPLACE FUNCTION tsql.year(timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT extract(year FROM $1)::int';
CREATE OR REPLACE FUNCTION tsql.month(timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT extract(month FROM $1)::int';
CREATE OR REPLACE FUNCTION tsql.day(timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT extract(day FROM $1)::int';
-- NULL when the session has inserted no identity yet, as in SQL Server.
CREATE OR REPLACE FUNCTION tsql.scope_identity() RETURNS numeric(38, 0) LANGUAGE plpgsql AS
  'BEGIN RETURN lastval(); EXCEPTION WHEN object_not_in_prerequisite_state THEN RETURN NULL; END';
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
CREATE OR REPLACE FUNCTION tsql.assemblyproperty(text, text) RETURNS text LANGUAGE sql AS 'SELECT NULL::text';
