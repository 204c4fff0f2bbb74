-- The 2D-drawing links that renaming an asset (RegEquipamento.RecodificarObjecto) updates by CodObjeto.
-- The step runs again on every start while Options holds no version, so each table is created once.
IF NOT EXISTS (SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = 'R2DFichaObjetoTarefa') CREATE TABLE R2DFichaObjetoTarefa (CodObjeto nvarchar(30))
GO
IF NOT EXISTS (SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = 'R2DObjetoPontos') CREATE TABLE R2DObjetoPontos (CodObjeto nvarchar(30))
GO
