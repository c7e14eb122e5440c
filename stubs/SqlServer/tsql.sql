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
CREATE OR REPLACE FUNCTION tsql.getutcdate() RETURNS timestamp LANGUAGE sql STABLE AS
  $$SELECT (now() AT TIME ZONE 'utc')::timestamp(3)$$;
CREATE OR REPLACE FUNCTION tsql.sysutcdatetime() RETURNS timestamp LANGUAGE sql STABLE AS $$SELECT now() AT TIME ZONE 'utc'$$;
CREATE OR REPLACE FUNCTION tsql.quotename(text) RETURNS text LANGUAGE sql IMMUTABLE AS $$SELECT '[' || replace($1, ']', ']]') || ']'$$;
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
-- Tables rebuilt WITH (IGNORE_DUP_KEY = ON): an INSERT of a key already there inserts nothing (sqlserver.py).
CREATE TABLE IF NOT EXISTS tsql.ignora_duplicadas (tabela oid PRIMARY KEY);
-- The catalog views that SqlClient's GetSchema("DataTypes") reads (CLR and table types: none here).
CREATE SCHEMA IF NOT EXISTS sys;
CREATE TABLE IF NOT EXISTS sys.assemblies (name text, assembly_id int);
CREATE TABLE IF NOT EXISTS sys.assembly_types (assembly_id int, assembly_class text, is_nullable boolean,
  is_fixed_length boolean, max_length smallint);
CREATE TABLE IF NOT EXISTS sys.types (name text, is_nullable boolean, max_length smallint, is_table_type boolean);
-- sys.databases: each database is a schema (named in lower case, compared as SQL Server does, without case);
-- its schemas other than dbo are schemas "<database>$<schema>".
CREATE EXTENSION IF NOT EXISTS citext SCHEMA tsql;
CREATE OR REPLACE VIEW sys.databases AS SELECT nspname::text::tsql.citext AS name, oid::int AS database_id
  FROM pg_namespace WHERE nspname NOT LIKE 'pg\_%' AND nspname NOT LIKE '%$%'
   AND nspname NOT IN ('information_schema', 'public', 'sys', 'tsql', 'infoschema');
-- The catalog of the session's database (the first schema of its search_path), as SQL Server's.
CREATE OR REPLACE FUNCTION tsql.schema_name(int) RETURNS tsql.citext LANGUAGE sql STABLE AS $$
  SELECT (CASE WHEN nspname = current_schema() THEN 'dbo' WHEN starts_with(nspname, current_schema() || '$')
               THEN substr(nspname, length(current_schema()) + 2) ELSE nspname END)::tsql.citext FROM pg_namespace WHERE oid = $1$$;
CREATE OR REPLACE VIEW sys.schemas AS SELECT tsql.schema_name(oid::int) AS name, oid::int AS schema_id
  FROM pg_namespace WHERE nspname = current_schema() OR starts_with(nspname, current_schema() || '$');
CREATE OR REPLACE VIEW sys.tables AS SELECT coalesce(obj_description(c.oid, 'pg_class'), c.relname)::text::tsql.citext AS name, c.oid::int AS object_id,
  c.relnamespace::int AS schema_id, false AS is_ms_shipped, 'U'::text AS type
  FROM pg_class c JOIN sys.schemas s ON s.schema_id = c.relnamespace WHERE c.relkind IN ('r', 'p');
CREATE OR REPLACE VIEW sys.indexes AS SELECT i.relname::text::tsql.citext AS name, x.indrelid::int AS object_id,
  (row_number() OVER (PARTITION BY x.indrelid ORDER BY x.indisprimary DESC, i.oid))::int AS index_id,
  x.indisprimary AS is_primary_key, x.indisunique AS is_unique
  FROM pg_index x JOIN pg_class i ON i.oid = x.indexrelid JOIN sys.tables t ON t.object_id = x.indrelid;
CREATE OR REPLACE VIEW sys.key_constraints AS SELECT c.conname::text::tsql.citext AS name, c.conrelid::int AS parent_object_id,
  CASE c.contype WHEN 'p' THEN 'PK' ELSE 'UQ' END AS type
  FROM pg_constraint c JOIN sys.tables t ON t.object_id = c.conrelid WHERE c.contype IN ('p', 'u');
-- INFORMATION_SCHEMA.TABLES and COLUMNS (schema infoschema): the session's database's tables.
CREATE SCHEMA IF NOT EXISTS infoschema;
CREATE OR REPLACE VIEW infoschema.tables AS SELECT current_schema()::text::tsql.citext AS table_catalog,
  tsql.schema_name(c.relnamespace::int) AS table_schema,
  coalesce(obj_description(c.oid, 'pg_class'), c.relname)::text::tsql.citext AS table_name,
  (CASE c.relkind WHEN 'v' THEN 'VIEW' ELSE 'BASE TABLE' END)::text AS table_type
  FROM pg_class c JOIN sys.schemas s ON s.schema_id = c.relnamespace WHERE c.relkind IN ('r', 'p', 'v');
CREATE OR REPLACE VIEW infoschema.columns AS SELECT t.table_catalog, t.table_schema, t.table_name,
  coalesce(col_description(c.oid, a.attnum), a.attname)::text::tsql.citext AS column_name, a.attnum::int AS ordinal_position,
  pg_get_expr(d.adbin, d.adrelid) AS column_default, CASE WHEN a.attnotnull THEN 'NO' ELSE 'YES' END AS is_nullable,
  (CASE format_type(a.atttypid, NULL) WHEN 'integer' THEN 'int' WHEN 'character varying' THEN 'varchar' WHEN 'text' THEN 'nvarchar'
     WHEN 'timestamp without time zone' THEN 'datetime' WHEN 'boolean' THEN 'bit' WHEN 'double precision' THEN 'float'
     WHEN 'bytea' THEN 'varbinary' WHEN 'uuid' THEN 'uniqueidentifier' WHEN 'character' THEN 'char'
     ELSE format_type(a.atttypid, NULL) END)::text AS data_type,
  CASE WHEN a.atttypid = 'text'::regtype OR a.atttypid = 'bytea'::regtype THEN -1
       WHEN a.atttypid IN ('varchar'::regtype, 'bpchar'::regtype) AND a.atttypmod > 0 THEN a.atttypmod - 4 END AS character_maximum_length,
  CASE WHEN a.atttypid = 'numeric'::regtype AND a.atttypmod > 0 THEN ((a.atttypmod - 4) >> 16) & 65535 END AS numeric_precision,
  CASE WHEN a.atttypid = 'numeric'::regtype AND a.atttypmod > 0 THEN (a.atttypmod - 4) & 65535 END AS numeric_scale
  FROM pg_class c JOIN pg_attribute a ON a.attrelid = c.oid AND a.attnum > 0 AND NOT a.attisdropped
  JOIN infoschema.tables t ON t.table_name = coalesce(obj_description(c.oid, 'pg_class'), c.relname)::text::tsql.citext
   AND t.table_schema = tsql.schema_name(c.relnamespace::int)
  LEFT JOIN pg_attrdef d ON d.adrelid = c.oid AND d.adnum = a.attnum
  WHERE c.relnamespace IN (SELECT schema_id FROM sys.schemas);
CREATE OR REPLACE VIEW infoschema.table_constraints AS SELECT t.table_catalog AS constraint_catalog,
  t.table_schema AS constraint_schema, c.conname::text::tsql.citext AS constraint_name, t.table_catalog, t.table_schema,
  t.table_name, (CASE c.contype WHEN 'p' THEN 'PRIMARY KEY' WHEN 'u' THEN 'UNIQUE' WHEN 'f' THEN 'FOREIGN KEY' ELSE 'CHECK' END)::text
  AS constraint_type
  FROM pg_constraint c JOIN sys.tables o ON o.object_id = c.conrelid
  JOIN infoschema.tables t ON t.table_name = o.name AND t.table_schema = tsql.schema_name(o.schema_id)
  WHERE c.contype IN ('p', 'u', 'f', 'c');
CREATE OR REPLACE VIEW infoschema.constraint_column_usage AS SELECT k.table_catalog, k.table_schema, k.table_name,
  coalesce(col_description(a.attrelid, a.attnum), a.attname)::text::tsql.citext AS column_name,
  k.constraint_catalog, k.constraint_schema, k.constraint_name
  FROM infoschema.table_constraints k
  JOIN pg_constraint c ON c.conname::text::tsql.citext = k.constraint_name
  JOIN sys.tables o ON o.object_id = c.conrelid AND o.name = k.table_name
  JOIN pg_attribute a ON a.attrelid = c.conrelid AND a.attnum = ANY (c.conkey);
CREATE OR REPLACE FUNCTION tsql.db_name() RETURNS text LANGUAGE sql STABLE AS 'SELECT current_schema()::text';
CREATE OR REPLACE FUNCTION tsql.db_name(int) RETURNS text LANGUAGE sql STABLE AS 'SELECT nspname::text FROM pg_namespace WHERE oid = $1';
-- Their columns are named in upper case, as SQL Server's (the names results give: see sqlserver.py).
DO $$DECLARE c record; BEGIN
  FOR c IN SELECT attrelid::regclass AS visao, attname FROM pg_attribute WHERE attnum > 0
             AND attrelid IN ('infoschema.tables'::regclass, 'infoschema.columns'::regclass,
                              'infoschema.table_constraints'::regclass, 'infoschema.constraint_column_usage'::regclass) LOOP
    EXECUTE format('COMMENT ON COLUMN %s.%I IS %L', c.visao, c.attname, upper(c.attname));
  END LOOP;
END$$;
CREATE OR REPLACE FUNCTION tsql.assemblyproperty(text, text) RETURNS text LANGUAGE sql AS 'SELECT NULL::text';
