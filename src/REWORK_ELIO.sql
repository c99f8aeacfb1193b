-- One row per reworked unit. Form1's grids read SELECT * and take Cod_Dif at index 10, so the
-- column order matters.
CREATE TABLE dbo.REWORK_ELIO (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    Data NVARCHAR(10),
    Ora NVARCHAR(8),
    Turno NVARCHAR(1),
    Cod_Opr INT,
    Desc_Opr NVARCHAR(50),
    Linea_Assy NVARCHAR(20),
    Linea_He NVARCHAR(20),
    Cod_Mod NVARCHAR(20),
    Desc_Mod NVARCHAR(50),
    Cod_Dif INT,
    Desc_Dif NVARCHAR(50),
    Transferred NVARCHAR(1)
)
