-- The example shop's data for the SQL Server stand-in: settings, the catalogues in search order,
-- one account row per catalogue for the ProgID EXAMPLE (the accounts the catalogue stand-ins
-- accept), the wholesalers' addresses and a few articles.
INSERT INTO Vorgaben (Feldname, Wert) VALUES ('MwSt_voll', '19');
INSERT INTO Vorgaben (Feldname, Wert) VALUES ('MwSt_halb', '7');
INSERT INTO Vorgaben (Feldname, Wert) VALUES ('MwSt_ohne', '0');
INSERT INTO Artikel_Externe_Biblio (BiblioTyp, SortID) VALUES (3, 1);
INSERT INTO Artikel_Externe_Biblio (BiblioTyp, SortID) VALUES (2, 2);
INSERT INTO Artikel_Externe_Biblio (BiblioTyp, SortID) VALUES (4, 3);
INSERT INTO Artikel_Externe_Biblio (BiblioTyp, SortID) VALUES (5, 4);
INSERT INTO Artikel_Externe_Biblio (BiblioTyp, SortID) VALUES (1, 5);
INSERT INTO Artikel_KNV_Biblio (ProgID, SortID, Lieferantnr, CDDB, login, Pwd, vkn, VKImportProzZuschlag) VALUES ('EXAMPLE', 1, 80001, 'KNV', 'buchladen', 'knv-geheim', '12345', 0);
INSERT INTO Artikel_Libri_Biblio (ProgID, SortID, Lieferantnr, CDDB, login, Pwd, VKImportProzZuschlag) VALUES ('EXAMPLE', 1, 80000, 'LIB_GESAMT', 'buchladen', 'libri-geheim', 0);
INSERT INTO Artikel_KOE_Biblio (ProgID, SortID, Lieferantnr, CDDB, login, Pwd, VKImportProzZuschlag) VALUES ('EXAMPLE', 1, 80003, 'LIB_GESAMT', 'koenemann', 'koe-geheim', 0);
INSERT INTO Artikel_VLB_Biblio (ProgID, SortID, Lieferantnr, CDDB, login, Pwd, PfadZuCD, VKImportProzZuschlag) VALUES ('EXAMPLE', 1, 80004, 'VLB', 'buchladen@example.org', 'vlb-geheim', '', 0);
INSERT INTO Artikel_Umbreit_Biblio (ProgID, SortID, Lieferantnr, CDDB, login, Pwd, VKImportProzZuschlag) VALUES ('EXAMPLE', 1, 80002, 'UMBREIT', 'buchladen', 'umbreit-geheim', 0);
INSERT INTO Adressen (Gruppe, Nummer, Suchname, Name1, VerkehrsNr) VALUES (3, 80000, 'LIBRI', 'Libri GmbH', '10000');
INSERT INTO Adressen (Gruppe, Nummer, Suchname, Name1, VerkehrsNr) VALUES (3, 80001, 'KNV', 'Koch, Neff & Volckmar GmbH', '10001');
INSERT INTO Adressen (Gruppe, Nummer, Suchname, Name1, VerkehrsNr) VALUES (3, 80002, 'UMBREIT', 'G. Umbreit GmbH & Co. KG', '10002');
INSERT INTO Adressen (Gruppe, Nummer, Suchname, Name1, VerkehrsNr) VALUES (3, 80003, 'KOENEMANN', 'Könemann', '10003');
INSERT INTO Adressen (Gruppe, Nummer, Suchname, Name1, VerkehrsNr) VALUES (3, 80004, 'VLB', 'MVB GmbH', '10004');
INSERT INTO Artikel (Artikelnummer, Artikelart, ISBN, ISBN_Text, Bezeichnung, Autor, Verlag, VK, MWST, Matchcode, LastUpdate) VALUES ('A1000001', 1, '9783000000019', '9783000000019', 'Das Kochbuch vom Lande', 'Huber, Anna', 'Landverlag', 24.9, 2, 'KOCHBUCH', GETDATE());
INSERT INTO Artikel (Artikelnummer, Artikelart, ISBN, ISBN_Text, Bezeichnung, Autor, Verlag, VK, MWST, Matchcode, LastUpdate) VALUES ('A1000002', 1, '9783000000026', '9783000000026', 'Wanderwege im Schwarzwald', 'Keller, Tom', 'Bergverlag', 14.5, 2, 'WANDERWEGE', GETDATE());
