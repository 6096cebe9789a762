-- informartes.mdb: the disk and processor that identify this installation.
CREATE TABLE disco_procesador (disco TEXT, procesador TEXT);
INSERT INTO disco_procesador VALUES ('DISCO1', 'PROC1');
