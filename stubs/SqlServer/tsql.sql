-- Part of the SQL Server stand-in: the T-SQL functions the program's SQL calls, in PostgreSQL.
create or replace function isnull(anyelement, anyelement) returns anyelement
    language sql immutable as 'select coalesce($1, $2)';
-- A datetime with a day number: day 0 is 1 January 1900.
create or replace function isnull(timestamp, numeric) returns timestamp
    language sql immutable as $$select coalesce($1, timestamp '1900-01-01' + $2 * interval '1 day')$$;
create or replace function getdate() returns timestamp
    language sql stable as 'select localtimestamp';
-- A datetime compared with a day number.
create or replace function datetime_gt_days(timestamp, integer) returns boolean
    language sql immutable as $$select $1 > timestamp '1900-01-01' + $2 * interval '1 day'$$;
do $$ begin
    create operator > (leftarg = timestamp, rightarg = integer, function = datetime_gt_days);
exception when duplicate_function then null;
end $$;
