-- The smallest seed a first start needs: company 1's system row, store 1 and operator 1 (no password).
-- Start-up also reads SNAME 999/… settings, TAXMF and the other masters; missing rows keep the defaults.
INSERT INTO SYSTM (KAISYA, HASU, HADENGYO) VALUES (1, 0, 100);
INSERT INTO TENPO (KAISYA, CD, NM) VALUES (1, 1, '本店');
INSERT INTO TANTO (KAISYA, CD, NM, PASSWORD, LEVEL) VALUES (1, 1, '担当者１', 0, 0);
