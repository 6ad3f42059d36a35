-- BDCnr: the catalog of locations. The columns follow the order of frmAnv_AltaLoc's INSERT.
CREATE TABLE CnrLoc (
    CnrLoc_Clave char(3) NOT NULL PRIMARY KEY,
    CnrLoc_Nom varchar(50),
    CnrLoc_Url varchar(100),
    CnrLoc_Fecha char(8),
    CnrLoc_Hora varchar(20),
    CnrLoc_Val01 int,
    CnrLoc_Val02 int,
    CnrLoc_Val03 int,
    CnrLoc_Val04 int,
    CnrLoc_Val05 int,
    CnrLoc_Val06 int,
    CnrLoc_Val07 int,
    CnrLoc_Val08 int,
    CnrLoc_Val09 int,
    CnrLoc_Val10 int,
    CnrLoc_Val11 int,
    CnrLoc_Obs varchar(100)
);
