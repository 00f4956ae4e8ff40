-- The plug-in's own two tables: report templates and their property assignments.
CREATE TABLE t_fm_berichte_vorlagen (autoid serial PRIMARY KEY, vorlagenname text, cruid int, crdat timestamp, chuid int, chdat timestamp);
CREATE TABLE t_fm_berichte_zuw (autoid serial PRIMARY KEY, vorlagenrefid int, rkvids text);
