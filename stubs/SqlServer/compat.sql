-- Stand-in for SQL Server for local runs and tests (stubs/SqlServer): the T-SQL functions and the text + and
-- integer LIKE operators that the program's SQL uses, as PostgreSQL functions. Load it into each database before
-- the schema (psql -f compat.sql); the stand-in also runs it once per database when it first logs in there.
-- Every statement can run again (CREATE OR REPLACE / checks).

-- ISNULL(a, b): the stand-in rewrites it to COALESCE; this serves SQL written for PostgreSQL (procedures).
CREATE OR REPLACE FUNCTION isnull(anycompatible, anycompatible) RETURNS anycompatible
    LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, $2)';

-- LEN(s): characters without the trailing blanks.
CREATE OR REPLACE FUNCTION len(text) RETURNS integer
    LANGUAGE sql IMMUTABLE AS 'SELECT length(rtrim($1))';

CREATE OR REPLACE FUNCTION year(timestamp) RETURNS integer
    LANGUAGE sql IMMUTABLE AS 'SELECT extract(year FROM $1)::integer';
CREATE OR REPLACE FUNCTION month(timestamp) RETURNS integer
    LANGUAGE sql IMMUTABLE AS 'SELECT extract(month FROM $1)::integer';
CREATE OR REPLACE FUNCTION day(timestamp) RETURNS integer
    LANGUAGE sql IMMUTABLE AS 'SELECT extract(day FROM $1)::integer';

-- GETDATE(): local date and time, milliseconds like DATETIME.
CREATE OR REPLACE FUNCTION getdate() RETURNS timestamp
    LANGUAGE sql STABLE AS 'SELECT localtimestamp(3)';

-- STR(x [, length [, decimals]]): right-aligned text, '*' filled when it does not fit.
CREATE OR REPLACE FUNCTION str(double precision, integer DEFAULT 10, integer DEFAULT 0) RETURNS text
    LANGUAGE sql IMMUTABLE AS $$
    SELECT CASE WHEN length(round($1::numeric, $3)::text) > $2 THEN repeat('*', $2)
                ELSE lpad(round($1::numeric, $3)::text, $2) END $$;

-- a + b between texts: concatenation (NULL when either side is NULL, as in T-SQL).
DO $$
BEGIN
    IF NOT EXISTS (SELECT 1 FROM pg_operator
                   WHERE oprname = '+' AND oprleft = 'text'::regtype AND oprright = 'text'::regtype) THEN
        CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);
    END IF;
END $$;

-- n LIKE s with a number on the left: T-SQL compares the number's text.
CREATE OR REPLACE FUNCTION integer_like_text(integer, text) RETURNS boolean
    LANGUAGE sql IMMUTABLE AS 'SELECT $1::text LIKE $2';
DO $$
BEGIN
    IF NOT EXISTS (SELECT 1 FROM pg_operator
                   WHERE oprname = '~~' AND oprleft = 'integer'::regtype AND oprright = 'text'::regtype) THEN
        CREATE OPERATOR ~~ (LEFTARG = integer, RIGHTARG = text, FUNCTION = integer_like_text);
    END IF;
END $$;
