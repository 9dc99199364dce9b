-- Stand-in for the Oracle functions the program's SQL calls, so that PostgreSQL answers as Oracle
-- would. The schema comes before pg_catalog in the database's search_path (see pg-start.sh).
CREATE SCHEMA IF NOT EXISTS compat;

-- TO_CHAR(number): the number as text.
CREATE OR REPLACE FUNCTION compat.to_char(numeric) RETURNS text
    AS $$ SELECT $1::text $$ LANGUAGE sql IMMUTABLE;

-- TO_DATE(text, format): like Oracle, '20141231' is taken for 'yyyy/mm/dd' as well as '2014/12/31'.
CREATE OR REPLACE FUNCTION compat.to_date(text, text) RETURNS date
    AS $$ SELECT pg_catalog.to_date(regexp_replace($1, '\D', '', 'g'), regexp_replace($2, '\W', '', 'g')) $$
    LANGUAGE sql IMMUTABLE;

-- ADD_MONTHS(date, months): the last day of a month gives the last day of the month reached.
CREATE OR REPLACE FUNCTION compat.add_months(date, integer) RETURNS date
    AS $$ SELECT CASE WHEN $1 = (date_trunc('month', $1) + interval '1 month - 1 day')::date
                      THEN (date_trunc('month', $1) + make_interval(months => $2 + 1) - interval '1 day')::date
                      ELSE ($1 + make_interval(months => $2))::date END $$
    LANGUAGE sql IMMUTABLE;
