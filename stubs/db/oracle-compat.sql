-- Oracle functions and the DUAL table that the SQL of H0291HO uses, for PostgreSQL 15.
CREATE OR REPLACE FUNCTION nvl(anycompatible, anycompatible) RETURNS anycompatible
  LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, $2)';
CREATE OR REPLACE FUNCTION to_number(text) RETURNS numeric
  LANGUAGE sql IMMUTABLE AS $$SELECT NULLIF(btrim($1), '')::numeric$$;
CREATE TABLE IF NOT EXISTS dual (dummy varchar(1));
INSERT INTO dual SELECT 'X' WHERE NOT EXISTS (SELECT 1 FROM dual);
