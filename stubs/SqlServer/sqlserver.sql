-- Stand-in for SQL Server (it cannot be had here): what SQL Server's dialect does that the add-in's SQL relies on,
-- made to work in PostgreSQL. Loaded into the catalog before db/schema.sql.
-- isnull(a, b) gives b for a null a.
CREATE FUNCTION isnull(text, text) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT coalesce($1, $2) $$;
-- + joins text.
CREATE FUNCTION text_plus(text, text) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT $1 || $2 $$;
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = text_plus);
-- LIKE on a number compares its text.
CREATE FUNCTION integer_like(integer, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT $1::text LIKE $2 $$;
CREATE OPERATOR ~~ (LEFTARG = integer, RIGHTARG = text, FUNCTION = integer_like);
