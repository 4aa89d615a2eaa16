-- Base de données du module fidélité (SQL Server)

CREATE TABLE FournMag (
    id INT NOT NULL PRIMARY KEY,
    raison_sociale NVARCHAR(100) NOT NULL
)
GO

CREATE TABLE CarteFidel (
    id INT IDENTITY(1,1) PRIMARY KEY,
    intitule SMALLINT NULL,
    nom NVARCHAR(50) NOT NULL,
    prenom NVARCHAR(50) NULL,
    tel NVARCHAR(20) NULL,
    mobile NVARCHAR(20) NULL,
    adr NVARCHAR(100) NULL,
    adr2 NVARCHAR(100) NULL,
    cp NVARCHAR(10) NULL,
    ville NVARCHAR(50) NULL,
    pays NVARCHAR(50) NULL,
    email NVARCHAR(100) NULL,
    observations NVARCHAR(MAX) NULL,
    numInterne NVARCHAR(50) NULL,
    idMag INT NOT NULL REFERENCES FournMag (id),
    dateCreation DATETIME NOT NULL,
    dateModif DATETIME NULL,
    printOpt INT NOT NULL DEFAULT 0,
    moisNaiss SMALLINT NULL,
    anneeNaiss SMALLINT NULL,
    txFixe DECIMAL(5,4) NULL,
    isOptOut BIT NOT NULL DEFAULT 0,
    isMailOptOut BIT NOT NULL DEFAULT 0,
    isWrongMobile BIT NOT NULL DEFAULT 0,
    dateModifOptOutMail DATETIME NULL,
    dateModifOptOutSMS DATETIME NULL,
    mailValidationStatus NVARCHAR(50) NULL,
    mobileValidationStatus NVARCHAR(50) NULL,
    nbrPassages INT NOT NULL DEFAULT 0,
    nbrArticles INT NOT NULL DEFAULT 0,
    totMontant DECIMAL(18,2) NOT NULL DEFAULT 0
)
GO

CREATE UNIQUE INDEX IX_CarteFidel ON CarteFidel (nom, prenom, adr)
GO

CREATE TABLE BonAchat (
    Id INT IDENTITY(1,1) PRIMARY KEY,
    idFidelite INT NULL,
    label NVARCHAR(100) NULL,
    montant DECIMAL(18,2) NOT NULL DEFAULT 0,
    pourcent DECIMAL(5,4) NOT NULL DEFAULT 0,
    montantMin DECIMAL(18,2) NOT NULL DEFAULT 0,
    dateCreation DATETIME NOT NULL,
    dateExpiration DATETIME NULL,
    codeBon NVARCHAR(50) NULL,
    isUtilise BIT NOT NULL DEFAULT 0,
    idTicket INT NULL
)
GO

CREATE TABLE SMSModele (
    id INT IDENTITY(1,1) PRIMARY KEY,
    nom NVARCHAR(100) NOT NULL,
    contenu NVARCHAR(MAX) NULL,
    inactif BIT NOT NULL DEFAULT 0
)
GO

CREATE TABLE SMSBatch (
    id INT IDENTITY(1,1) PRIMARY KEY,
    idBatch NVARCHAR(36) NOT NULL,
    nom NVARCHAR(100) NULL,
    idModele INT NOT NULL REFERENCES SMSModele (id),
    dateCreation DATETIME NOT NULL,
    dateEnvoi DATETIME NOT NULL,
    nombreClients INT NOT NULL DEFAULT 0,
    nombreSMS INT NOT NULL DEFAULT 0
)
GO

CREATE TABLE SMSBatchFidel (
    id INT IDENTITY(1,1) PRIMARY KEY,
    IdBatch INT NOT NULL REFERENCES SMSBatch (id),
    idCarteFidel INT NOT NULL
)
GO

CREATE TABLE ticket (
    id INT IDENTITY(1,1) PRIMARY KEY,
    idFidel INT NULL
)
GO

CREATE TABLE cartefideldetail (
    id INT IDENTITY(1,1) PRIMARY KEY,
    idcarteFidel INT NOT NULL
)
GO

CREATE TABLE CodePostal (
    cp NVARCHAR(10) NOT NULL,
    ville NVARCHAR(50) NOT NULL
)
GO

CREATE TABLE Options (
    nom NVARCHAR(50) NOT NULL PRIMARY KEY,
    valeur NVARCHAR(MAX) NULL
)
GO

CREATE VIEW RechFidel AS
SELECT id, nom, COALESCE(nom, '') + ' ' + COALESCE(prenom, '') + ' - ' + COALESCE(cp, '') + ' ' + COALESCE(ville, '') AS description, idMag
FROM CarteFidel
GO

INSERT INTO FournMag (id, raison_sociale) VALUES (1, 'Magasin principal')
GO
