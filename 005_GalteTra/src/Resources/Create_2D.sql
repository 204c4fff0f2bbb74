-- The 2D-drawing links that renaming an asset (RegEquipamento.RecodificarObjecto) updates by CodObjeto.
CREATE TABLE R2DFichaObjetoTarefa (CodObjeto nvarchar(30))
GO
CREATE TABLE R2DObjetoPontos (CodObjeto nvarchar(30))
GO
