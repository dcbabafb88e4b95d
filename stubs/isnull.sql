-- Stand-in for SQL Server's ISNULL(x, y), which PostgreSQL lacks (used by NenchoKeisan.GetRuiseki).
CREATE OR REPLACE FUNCTION isnull(anyelement, anyelement) RETURNS anyelement AS 'SELECT COALESCE($1, $2)' LANGUAGE sql IMMUTABLE;
