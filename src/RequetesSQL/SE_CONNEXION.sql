CREATE TABLE connexion (IdConnexion int IDENTITY(1,1) PRIMARY KEY, idUtilisateur nvarchar(255), NomMachine nvarchar(255), idModule nvarchar(255), idSociete int, idElement int, idListe int, TypeElement int, AccesSociete int, AccesElement int, VerrouillerElement int, idUtilModif int, Heure datetime, HEURE_VEROUILLAGE datetime DEFAULT CURRENT_TIMESTAMP);
CREATE TABLE ALIVE (ID_UTILISATEUR nvarchar(255) PRIMARY KEY, HEURE_POINTAGE datetime);
CREATE TABLE VERSION (NUM_VERSION int NOT NULL);
INSERT INTO VERSION (NUM_VERSION) VALUES (2);
