-- Stand-in for the parts of SQL Server that ElviLin's T-SQL relies on, for PostgreSQL 15 (loaded by
-- setup.sh before 001_ElviLin/db/). What PostgreSQL can take as a function, operator or view lives
-- here; the forms it cannot parse at all are rewritten by Relax_Dll.ClsConnection before sending.

create extension if not exists citext;          -- text compared case-insensitively, as SQL Server does

-- Dates are sent as MM/dd/yyyy text; objects the code names without a schema are found in public
-- first, then among the SQL Server system objects of dbo.
do $$ begin
  execute format('alter database %I set datestyle = ''ISO, MDY''', current_database());
  execute format('alter database %I set search_path = public, dbo', current_database());
end $$;
set datestyle = 'ISO, MDY';
set search_path = public, dbo;

-- Other SQL Server databases the code names as Db..Object are schemas of this one.
create schema if not exists dbo;
create schema if not exists master;
create schema if not exists elvilin_audit;
create schema if not exists elvilinupdates;

---------------------------------------------------------------------------------------------------
-- Functions and operators
---------------------------------------------------------------------------------------------------
create or replace function dbo.isnull(anycompatible, anycompatible) returns anycompatible
  language sql immutable as 'select coalesce($1, $2)';
-- isnull(number, '') gives the number's type in SQL Server, '' reading as 0.
create or replace function dbo.isnull(integer, text) returns integer
  language sql immutable as 'select coalesce($1, cast(coalesce(nullif($2, ''''), ''0'') as integer))';

create or replace function dbo.getdate() returns timestamp
  language sql stable as 'select statement_timestamp()::timestamp';
create or replace function dbo.len(text) returns integer
  language sql immutable as 'select length(rtrim($1))';
create or replace function dbo.charindex(text, text) returns integer
  language sql immutable as 'select strpos($2, $1)';
create or replace function dbo.year(timestamp) returns integer
  language sql immutable as 'select extract(year from $1)::integer';
create or replace function dbo.month(timestamp) returns integer
  language sql immutable as 'select extract(month from $1)::integer';

-- DATEPART(hh, x) / DATEADD(hour, n, x): ClsConnection quotes the date part ('hh').
create or replace function dbo.datepart_name(text) returns text language sql immutable as $$
  select case lower($1) when 'yy' then 'year' when 'yyyy' then 'year' when 'mm' then 'month' when 'm' then 'month'
    when 'dd' then 'day' when 'd' then 'day' when 'hh' then 'hour' when 'mi' then 'minute' when 'n' then 'minute'
    when 'ss' then 'second' when 's' then 'second' else lower($1) end $$;
create or replace function dbo.datepart(text, timestamp) returns integer
  language sql immutable as 'select date_part(dbo.datepart_name($1), $2)::integer';
create or replace function dbo.dateadd(text, integer, timestamp) returns timestamp
  language sql immutable as $$ select $3 + ($2 || ' ' || dbo.datepart_name($1))::interval $$;

-- Strings are joined with + in T-SQL.
drop operator if exists + (text, text);
create operator + (leftarg = text, rightarg = text, function = textcat);

---------------------------------------------------------------------------------------------------
-- SQL Server system objects
---------------------------------------------------------------------------------------------------
-- Tables ('U') and views ('V') of the database (dbo = public) and of the audit database.
create or replace view dbo.sysobjects as
  select c.oid::integer as id, c.relname::citext as name, case c.relkind when 'v' then 'V' else 'U' end::citext as type
  from pg_class c join pg_namespace n on n.oid = c.relnamespace
  where n.nspname = 'public' and c.relkind in ('r', 'v', 'p');
create or replace view elvilin_audit.sysobjects as
  select c.oid::integer as id, c.relname::citext as name, case c.relkind when 'v' then 'V' else 'U' end::citext as type
  from pg_class c join pg_namespace n on n.oid = c.relnamespace
  where n.nspname = 'elvilin_audit' and c.relkind in ('r', 'v', 'p');

-- OBJECT_ID(N'dbo.Name'): the table's id, or NULL.
create or replace function dbo.object_id(text) returns integer language sql stable as $$
  select to_regclass(regexp_replace(lower($1), '^dbo\.', 'public.'))::oid::integer $$;
create or replace function dbo.db_name(integer) returns citext
  language sql stable as 'select datname::citext from pg_database where oid = $1';
create or replace function dbo.db_name() returns citext
  language sql stable as 'select current_database()::citext';

-- Connected clients. hostname is the client's machine name, which ClsConnection sends as its
-- application name.
create or replace view master.sysprocesses as
  select a.pid as spid, d.oid::integer as dbid, coalesce(a.application_name, '')::citext as hostname,
         a.usename::citext as loginame
  from pg_stat_activity a join pg_database d on d.datname = a.datname;

-- Databases, and the schemas that stand in for the other databases.
create or replace view master.sysdatabases as
  select datname::citext as name, oid::integer as dbid from pg_database
  union all
  select nspname::citext, oid::integer from pg_namespace where nspname in ('elvilin_audit', 'elvilinupdates');

---------------------------------------------------------------------------------------------------
-- Column spellings
---------------------------------------------------------------------------------------------------
-- PostgreSQL folds unquoted names to lower case; SQL Server returns them as written in CREATE.
-- Every CREATE TABLE / VIEW / FUNCTION records here how it spelled its columns, and
-- ClsConnection gives result columns that spelling back (Bill_No, not bill_no).
create table if not exists dbo.column_spelling (name citext primary key);

create or replace function dbo.record_column_spelling() returns event_trigger language plpgsql as $$
declare
  col text;
  spelled text;
begin
  for col in
    select a.attname from pg_event_trigger_ddl_commands() c join pg_attribute a on a.attrelid = c.objid
    where c.classid = 'pg_class'::regclass and a.attnum > 0 and not a.attisdropped
    union
    select unnest(p.proargnames) from pg_event_trigger_ddl_commands() c join pg_proc p on p.oid = c.objid
    where c.classid = 'pg_proc'::regclass
  loop
    continue when col !~ '^\w+$';
    spelled := (regexp_match(current_query(), '\m(' || col || ')\M', 'i'))[1];
    if spelled <> col then
      insert into dbo.column_spelling values (spelled) on conflict do nothing;
    end if;
  end loop;
end $$;

drop event trigger if exists record_column_spelling;
create event trigger record_column_spelling on ddl_command_end
  when tag in ('CREATE TABLE', 'CREATE TABLE AS', 'SELECT INTO', 'CREATE VIEW', 'CREATE FUNCTION', 'ALTER TABLE')
  execute function dbo.record_column_spelling();
