-- SQL Server stand-in (stubs/SqlServer): what SQL Server has and PostgreSQL lacks, for the T-SQL that
-- TablesSearch sends. The stand-in rewrites only the syntax (brackets, TOP, the type word in Convert,
-- the date part word); the rest is answered here. Schema public stands for dbo.

-- nvarchar has no length here: PostgreSQL's text is Unicode throughout.
CREATE DOMAIN nvarchar AS varchar(4000);

-- EXEC sp_tables @table_type = "'TABLE'" | "'VIEW'", @table_owner = "dbo"
CREATE FUNCTION sp_tables(table_type text, table_owner text)
RETURNS TABLE ("TABLE_QUALIFIER" text, "TABLE_OWNER" text, "TABLE_NAME" text, "TABLE_TYPE" text, "REMARKS" text)
LANGUAGE sql STABLE AS $$
    SELECT current_database()::text, $2, t.table_name::text, $1, NULL::text
    FROM information_schema.tables t
    WHERE t.table_schema = CASE WHEN $2 = 'dbo' THEN 'public' ELSE $2 END
      AND t.table_type = CASE WHEN $1 = 'TABLE' THEN 'BASE TABLE' ELSE $1 END
    ORDER BY t.table_name
$$;

-- EXEC sp_pkeys @table_name = N'x'
CREATE FUNCTION sp_pkeys(table_name text)
RETURNS TABLE ("TABLE_QUALIFIER" text, "TABLE_OWNER" text, "TABLE_NAME" text, "COLUMN_NAME" text, "KEY_SEQ" smallint, "PK_NAME" text)
LANGUAGE sql STABLE AS $$
    SELECT current_database()::text, 'dbo', k.table_name::text, k.column_name::text, k.ordinal_position::smallint, k.constraint_name::text
    FROM information_schema.table_constraints c
    JOIN information_schema.key_column_usage k
      ON k.constraint_name = c.constraint_name AND k.table_schema = c.table_schema AND k.table_name = c.table_name
    WHERE c.constraint_type = 'PRIMARY KEY' AND c.table_schema = 'public' AND c.table_name = $1
    ORDER BY k.ordinal_position
$$;

-- EXEC sp_columns @table_name = N'x': SQL Server's type names.
CREATE FUNCTION sp_columns(table_name text)
RETURNS TABLE ("TABLE_NAME" text, "COLUMN_NAME" text, "TYPE_NAME" text, "PRECISION" integer, "LENGTH" integer,
               "SCALE" smallint, "NULLABLE" smallint, "ORDINAL_POSITION" integer)
LANGUAGE sql STABLE AS $$
    SELECT c.table_name::text, c.column_name::text,
           CASE WHEN c.domain_name = 'nvarchar' THEN 'nvarchar'
                ELSE CASE c.data_type
                    WHEN 'integer' THEN 'int' WHEN 'boolean' THEN 'bit' WHEN 'numeric' THEN 'decimal'
                    WHEN 'double precision' THEN 'float' WHEN 'character' THEN 'char'
                    WHEN 'character varying' THEN 'varchar' WHEN 'timestamp without time zone' THEN 'datetime'
                    WHEN 'time without time zone' THEN 'time'
                    WHEN 'bytea' THEN 'varbinary' ELSE c.data_type END END,
           COALESCE(c.numeric_precision, c.character_maximum_length)::integer,
           -- LENGTH counts bytes, two per character of nvarchar.
           (CASE WHEN c.domain_name = 'nvarchar' THEN 2 ELSE 1 END * COALESCE(c.character_maximum_length, c.numeric_precision))::integer,
           c.numeric_scale::smallint,
           CASE WHEN c.is_nullable = 'YES' THEN 1 ELSE 0 END::smallint,
           c.ordinal_position::integer
    FROM information_schema.columns c
    WHERE c.table_schema = 'public' AND c.table_name = $1
    ORDER BY c.ordinal_position
$$;

-- The row count of a base table from sys.dm_db_partition_stats; no row for a view.
CREATE FUNCTION ts_row_count(table_name text) RETURNS SETOF bigint
LANGUAGE plpgsql STABLE AS $$
DECLARE
    n bigint;
BEGIN
    IF EXISTS (SELECT 1 FROM information_schema.tables t
               WHERE t.table_schema = 'public' AND t.table_name = $1 AND t.table_type = 'BASE TABLE') THEN
        EXECUTE format('SELECT count(*) FROM public.%I', $1) INTO n;
        RETURN NEXT n;
    END IF;
END
$$;

-- Convert(varchar, x[, style]) is rewritten to ts_varchar(x[, style]).
CREATE FUNCTION ts_varchar(v anyelement) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT v::text $$;
CREATE FUNCTION ts_varchar(v anyelement, style integer) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT v::text $$;
CREATE FUNCTION ts_varchar(v timestamp, style integer) RETURNS text LANGUAGE sql IMMUTABLE AS $$
    SELECT CASE style
        WHEN 111 THEN to_char(v, 'YYYY/MM/DD') WHEN 112 THEN to_char(v, 'YYYYMMDD')
        WHEN 11 THEN to_char(v, 'YY/MM/DD') WHEN 12 THEN to_char(v, 'YYMMDD')
        WHEN 114 THEN to_char(v, 'HH24:MI:SS:MS') WHEN 121 THEN to_char(v, 'YYYY-MM-DD HH24:MI:SS.MS')
        ELSE to_char(v, 'Mon ') || lpad(to_char(v, 'FMDD'), 2) || to_char(v, ' YYYY ')
             || lpad(to_char(v, 'FMHH12'), 2) || to_char(v, ':MIAM') END
$$;
CREATE FUNCTION ts_varchar(v timestamp) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT ts_varchar(v, 0) $$;
CREATE FUNCTION ts_varchar(v date, style integer) RETURNS text LANGUAGE sql IMMUTABLE AS $$
    SELECT CASE WHEN style IN (0, 121) THEN to_char(v, 'YYYY-MM-DD') ELSE ts_varchar(v::timestamp, style) END
$$;
CREATE FUNCTION ts_varchar(v date) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT ts_varchar(v, 0) $$;
CREATE FUNCTION ts_varchar(v time, style integer) RETURNS text LANGUAGE sql IMMUTABLE AS $$
    SELECT CASE style WHEN 114 THEN to_char(date '2000-01-01' + v, 'HH24:MI:SS:MS')
                      ELSE to_char(date '2000-01-01' + v, 'HH24:MI:SS.US') || '0' END
$$;
CREATE FUNCTION ts_varchar(v time) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT ts_varchar(v, 0) $$;

-- Convert(int, x) is rewritten to ts_int(x).
CREATE FUNCTION ts_int(v anyelement) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT trunc(v::text::numeric)::integer $$;

CREATE FUNCTION getdate() RETURNS timestamp LANGUAGE sql STABLE AS $$ SELECT localtimestamp(3)::timestamp $$;
CREATE FUNCTION len(v text) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT length(rtrim(v)) $$;
CREATE FUNCTION replace(v numeric, a text, b text) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT replace(v::text, a, b) $$;
-- DatePart(year|month|..., x) and DateAdd(day|..., n, x): the stand-in quotes the part word.
CREATE FUNCTION datepart(part text, v timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS $$
    SELECT date_part(part, v)::integer
$$;
CREATE FUNCTION dateadd(part text, n integer, v timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$
    SELECT v + (n || ' ' || part)::interval
$$;

-- '+' joins strings.
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);
-- A bit column compared with 0 or 1.
CREATE FUNCTION ts_bool_eq(a boolean, b integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT a = (b <> 0) $$;
CREATE FUNCTION ts_bool_ne(a boolean, b integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT a <> (b <> 0) $$;
CREATE OPERATOR = (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = ts_bool_eq, NEGATOR = <>);
CREATE OPERATOR <> (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = ts_bool_ne, NEGATOR = =);
