-- Stand-in for Pregeo's archive (Pregeo\Arch\Arch2.DB): its table LIBRETTI as OK OmniaGeo reads it,
-- with two sample libretti; the second has no punti elaborati.
CREATE TABLE LIBRETTI(NOME TEXT, LIBRETTO TEXT, ELABORAZIONE TEXT, ESTRATTO TEXT, TITOLARI TEXT, PUNTI_ELABORATI TEXT);
INSERT INTO LIBRETTI VALUES ('Libretto 1', '0|LIBRETTO 1|' || char(13, 10) || '1|PF01|', '0|ELABORAZIONE 1|' || char(13, 10) || '7|12|A|' || char(13, 10) || '7|0|B|' || char(13, 10), '101.EMP', 'ROSSI MARIO' || char(13, 10) || char(13, 10) || 'BIANCHI ANNA', 'PF01|100.00|200.00|');
INSERT INTO LIBRETTI VALUES ('Libretto 2', '0|LIBRETTO 2|', '0|ELABORAZIONE 2|' || char(13, 10), '102.EMP', 'VERDI LUCA', NULL);
