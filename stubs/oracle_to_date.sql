-- STAND-IN for the one Oracle behaviour the page's SQL meets that PostgreSQL lacks: Oracle's TO_DATE keeps
-- the time ('15/12/2026 23:59:59' is that second), PostgreSQL's to_date drops it (midnight), so the To
-- day's requests after midnight would be missed. This to_date returns the timestamp, and the database's
-- search_path puts its schema before pg_catalog.
CREATE SCHEMA IF NOT EXISTS oracle;

CREATE OR REPLACE FUNCTION oracle.to_date(text, text) RETURNS timestamp
    LANGUAGE sql STABLE STRICT
    AS 'SELECT pg_catalog.to_timestamp($1, $2)::timestamp';

ALTER DATABASE :"DBNAME" SET search_path = "$user", public, oracle, pg_catalog;
