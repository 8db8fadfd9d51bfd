-- The drug tables of recept.mdb that Form1 and Form2 search: YAKSUB20 (the current master) and
-- YAKSUB (the old master). knpplus is the ten-digit code that names a drug's photo.
CREATE TABLE YAKSUB20 (knpplus TEXT, manyvol TEXT, yakname TEXT);
CREATE TABLE YAKSUB (knpplus TEXT, manyvol TEXT, yakname TEXT);
