-- Code lists for drop-down menus, read by ListHelper.CreateComboDictionary: one row a code.
CREATE TABLE KOD (LISTE_ID bigint, KOD_ID integer, KOD_TURU text);
