-- Access profiles: the admin profile, held by the employees of the top profile level (PrfFunCnr 0),
-- the two modules whose rights are warehouses (AcessosArz) and order types (AcessosTiposOT),
-- and the module "TorneLin Web" under which the access editor hangs the web access groups.
-- CriarPerfisHelper.PreencherCodigo then fills the module rights: the program's routines and the codes in Acessos.
INSERT INTO WebPerfis (NomePerfi, Descricao) VALUES (N'admin', N'admin');
INSERT INTO WebFuncionarioPerfil (CodFunCnr, IdPerfil_) SELECT Funcionario.CodFunCnr, WebPerfis.IdPerfil_ FROM Funcionario, WebPerfis WHERE Funcionario.PrfFunCnr = 0 AND WebPerfis.NomePerfi = N'admin';
INSERT INTO AcessosAutorizacaoModulo (Descricao, Tabela) VALUES (N'Armazem', N'AcessosArz');
INSERT INTO AcessosAutorizacaoModulo (Descricao, Tabela) VALUES (N'TiposOT', N'AcessosTiposOT');
INSERT INTO AcessosAutorizacaoModulo (Descricao) VALUES (N'TorneLin Web');
