-- SQL Server stand-in: the T-SQL functions and operators the plug-in's SQL uses, for PostgreSQL.
CREATE FUNCTION tsql_concat(a text, b text) RETURNS text LANGUAGE sql STABLE AS $$
  SELECT CASE WHEN a IS NOT NULL AND b IS NOT NULL THEN a || b
              WHEN lower(coalesce(current_setting('torterio.concat_null_yields_null', true), '')) = 'off'
              THEN coalesce(a, '') || coalesce(b, '') END
$$;
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = tsql_concat);

CREATE FUNCTION isnull(a anycompatible, b anycompatible) RETURNS anycompatible LANGUAGE sql IMMUTABLE AS $$ SELECT coalesce(a, b) $$;
CREATE FUNCTION len(s text) RETURNS int LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT length(rtrim(s, ' ')) $$;
CREATE FUNCTION getdate() RETURNS timestamp LANGUAGE sql STABLE AS $$ SELECT now()::timestamp $$;
CREATE FUNCTION year(d timestamp) RETURNS int LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT extract(year FROM d)::int $$;
CREATE FUNCTION year(d date) RETURNS int LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT extract(year FROM d)::int $$;
CREATE FUNCTION month(d timestamp) RETURNS int LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT extract(month FROM d)::int $$;
CREATE FUNCTION month(d date) RETURNS int LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT extract(month FROM d)::int $$;

CREATE SCHEMA torterio_dox;
CREATE TABLE torterio_dox.pidx (hid text, rkv_id text);
CREATE FUNCTION torterio_dox.getfullelementname(rkv_id text, separator text, flag int) RETURNS text LANGUAGE plpgsql STABLE AS $$
DECLARE l text; o text;
BEGIN
  SELECT wirtschaftskoerper INTO l FROM t_liegenschaft WHERE liegid = left($1, 6);
  SELECT bez INTO o FROM t_objekt WHERE liegid || '-' || objid = left($1, 10);
  RETURN concat_ws($2, l, o);
END $$;
