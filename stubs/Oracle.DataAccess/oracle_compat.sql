-- Stand-in for the Oracle built-ins that the given SQL calls, on PostgreSQL: NVL and DUAL.
CREATE OR REPLACE FUNCTION NVL(anycompatible, anycompatible) RETURNS anycompatible
    LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, $2)';
CREATE OR REPLACE VIEW DUAL AS SELECT 'X'::VARCHAR(1) AS DUMMY;
