-- Stand-in for SQL Server: the part of its catalog (schema sys) that SeldaTec reads, built on
-- PostgreSQL's own catalog. The stand-in runs this file each time it starts.
CREATE SCHEMA IF NOT EXISTS sys;

-- When each table, view and function was created and last altered, kept by an event trigger.
CREATE TABLE IF NOT EXISTS sys.object_dates (
    object_id oid PRIMARY KEY,
    create_date timestamp NOT NULL DEFAULT localtimestamp,
    modify_date timestamp NOT NULL DEFAULT localtimestamp);

CREATE OR REPLACE FUNCTION sys.record_object_dates() RETURNS event_trigger LANGUAGE plpgsql AS $$
BEGIN
    INSERT INTO sys.object_dates (object_id)
    SELECT DISTINCT objid FROM pg_event_trigger_ddl_commands()
    WHERE classid IN ('pg_class'::regclass, 'pg_proc'::regclass)
    ON CONFLICT (object_id) DO UPDATE SET modify_date = localtimestamp;
END $$;

-- Whether a schema is PostgreSQL's own or the stand-in's, where SQL Server's shipped objects live.
CREATE OR REPLACE FUNCTION sys.is_shipped_schema(schema name) RETURNS boolean LANGUAGE sql IMMUTABLE
    AS $$ SELECT $1 LIKE 'pg\_%' OR $1 IN ('information_schema', 'sys') $$;

CREATE OR REPLACE VIEW sys.objects AS
SELECT o.name::text AS name, o.oid::int AS object_id, o.ns::int AS schema_id, 0 AS parent_object_id,
       o.type, o.type_desc, d.create_date, d.modify_date, 0 AS is_ms_shipped
FROM (SELECT relname, oid, relnamespace,
             CASE relkind WHEN 'v' THEN 'V' ELSE 'U' END,
             CASE relkind WHEN 'v' THEN 'VIEW' ELSE 'USER_TABLE' END
        FROM pg_class WHERE relkind IN ('r', 'p', 'v')
      UNION ALL
      SELECT p.proname, p.oid, p.pronamespace,
             CASE WHEN p.prokind = 'p' THEN 'P' WHEN l.lanname = 'sql' THEN 'IF' ELSE 'TF' END,
             CASE WHEN p.prokind = 'p' THEN 'SQL_STORED_PROCEDURE'
                  WHEN l.lanname = 'sql' THEN 'SQL_INLINE_TABLE_VALUED_FUNCTION'
                  ELSE 'SQL_TABLE_VALUED_FUNCTION' END
        FROM pg_proc p JOIN pg_language l ON l.oid = p.prolang
       WHERE p.prokind = 'p' OR p.proretset) AS o (name, oid, ns, type, type_desc)
JOIN pg_namespace n ON n.oid = o.ns
LEFT JOIN sys.object_dates d ON d.object_id = o.oid
WHERE NOT sys.is_shipped_schema(n.nspname);

CREATE OR REPLACE VIEW sys.procedures AS SELECT * FROM sys.objects WHERE type = 'P';

CREATE OR REPLACE VIEW sys.columns AS
SELECT attrelid::int AS object_id, attnum::int AS column_id, attname::text AS name, atttypid::int AS user_type_id,
       CASE WHEN attlen > 0 THEN attlen WHEN atttypid IN ('varchar'::regtype, 'bpchar'::regtype) AND atttypmod > 4 THEN atttypmod - 4 ELSE -1 END AS max_length,
       CASE WHEN atttypid = 'numeric'::regtype AND atttypmod > 4 THEN (atttypmod - 4) >> 16 ELSE 0 END AS precision,
       CASE WHEN atttypid = 'numeric'::regtype AND atttypmod > 4 THEN (atttypmod - 4) & 65535 ELSE 0 END AS scale
FROM pg_attribute WHERE attnum > 0 AND NOT attisdropped;

CREATE OR REPLACE VIEW sys.all_columns AS SELECT * FROM sys.columns;

CREATE OR REPLACE VIEW sys.types AS
SELECT t.typname::text AS name, t.oid::int AS user_type_id, t.typnamespace::int AS schema_id,
       t.typlen::int AS max_length, (n.nspname NOT IN ('pg_catalog', 'information_schema'))::int AS is_user_defined,
       0 AS is_assembly_type
FROM pg_type t JOIN pg_namespace n ON n.oid = t.typnamespace;

CREATE OR REPLACE VIEW sys.extended_properties AS
SELECT objoid::int AS major_id, objsubid AS minor_id, 'MS_Description'::text AS name, description AS value
FROM pg_description WHERE classoid = 'pg_class'::regclass;

CREATE OR REPLACE FUNCTION sys.schema_name(id int) RETURNS text LANGUAGE sql STABLE
    AS 'SELECT nspname::text FROM pg_namespace WHERE oid = id';
CREATE OR REPLACE FUNCTION sys.object_name(id int) RETURNS text LANGUAGE sql STABLE
    AS 'SELECT name FROM sys.objects WHERE object_id = id';
-- Looks the id up by index: sys.objects can't, and the Columns tab calls this for every column.
CREATE OR REPLACE FUNCTION sys.objectproperty(id int, property text) RETURNS int LANGUAGE sql STABLE AS $$
    SELECT sys.is_shipped_schema(n.nspname)::int
    FROM (SELECT relnamespace FROM pg_class WHERE oid = id UNION ALL SELECT pronamespace FROM pg_proc WHERE oid = id) AS o (ns)
    JOIN pg_namespace n ON n.oid = o.ns WHERE property = 'IsMsShipped' $$;

DROP EVENT TRIGGER IF EXISTS sys_object_dates;
CREATE EVENT TRIGGER sys_object_dates ON ddl_command_end EXECUTE FUNCTION sys.record_object_dates();
