-- Access profiles: the tables that the profile editor (PluginAcessos) maps.
CREATE TABLE WebPerfis (IdPerfil_ int IDENTITY(1,1) CONSTRAINT PKWebPerfis PRIMARY KEY, NomePerfi nvarchar(50), Descricao nvarchar(255));
CREATE TABLE WebPerfisTextos (IdPerfTxt int IDENTITY(1,1) CONSTRAINT PKWebPerfisTextos PRIMARY KEY, IdPerfil_ int NOT NULL, Descricao nvarchar(255), CodIdioma nvarchar(5));
CREATE TABLE WebFuncionarioPerfil (IdFuncPrf int IDENTITY(1,1) CONSTRAINT PKWebFuncionarioPerfil PRIMARY KEY, CodFunCnr nvarchar(15), IdPerfil_ int NOT NULL);
CREATE TABLE WebAcessosGrupo (IdGrupo nvarchar(50) NOT NULL, Descricao nvarchar(255), CONSTRAINT PKWebAcessosGrupo PRIMARY KEY (IdGrupo));
CREATE TABLE WebAcessosGrupoTextos (IdGrupoTexto int IDENTITY(1,1) CONSTRAINT PKWebAcessosGrupoTextos PRIMARY KEY, IdGrupo nvarchar(50), Descricao nvarchar(255), Idioma nvarchar(5));
CREATE TABLE WebAcessos (IdAcesso_ int IDENTITY(1,1) CONSTRAINT PKWebAcessos PRIMARY KEY, NomeAcess nvarchar(100), Descricao nvarchar(255), GrupoAces nvarchar(50), IdAcesPai int);
CREATE TABLE WebAcessosTextos (IdAcessoTexto int IDENTITY(1,1) CONSTRAINT PKWebAcessosTextos PRIMARY KEY, Descricao nvarchar(255), Idioma nvarchar(5), IdAcesso_ int NOT NULL);
CREATE TABLE WebPerfilAcesso (IdPrfAcss int IDENTITY(1,1) CONSTRAINT PKWebPerfilAcesso PRIMARY KEY, IdPerfil_ int NOT NULL, IdAcesso_ int NOT NULL);
CREATE TABLE AcessosAutorizacaoModulo (IdAutModulo int IDENTITY(1,1) CONSTRAINT PKAcessosAutorizacaoModulo PRIMARY KEY, Descricao nvarchar(255), IdAutModulo_pai int, Tabela nvarchar(50));
CREATE TABLE AcessosAutorizacaoModuloTextos (IdAutModuloTexto int IDENTITY(1,1) CONSTRAINT PKAcessosAutorizacaoModuloTextos PRIMARY KEY, IdAutModulo int NOT NULL, Descricao nvarchar(255), Idioma nvarchar(5));
CREATE TABLE AcessosAutorizacaoItem (IdAutorizacao int IDENTITY(1,1) CONSTRAINT PKAcessosAutorizacaoItem PRIMARY KEY, Codigo nvarchar(7), Descricao nvarchar(255), IdAutModulo int NOT NULL, Ordem int NOT NULL);
CREATE TABLE AcessosAutorizacaoItemTextos (IdAutitemTexto int IDENTITY(1,1) CONSTRAINT PKAcessosAutorizacaoItemTextos PRIMARY KEY, IdAutorizacao int NOT NULL, Descricao nvarchar(255), Idioma nvarchar(5));
CREATE TABLE AcessosPerfilAutorizacao (IdPerfilAutorizacao int IDENTITY(1,1) CONSTRAINT PKAcessosPerfilAutorizacao PRIMARY KEY, IdPerfil int NOT NULL, IdAutorizacao int NOT NULL);
CREATE TABLE AcessosPerfilArmazem (IdPerfArm int IDENTITY(1,1) CONSTRAINT PKAcessosPerfilArmazem PRIMARY KEY, IdPerfil int NOT NULL, CodArmaze nvarchar(4));
CREATE TABLE AcessosPerfilTiposOT (IdPerfTipOT int IDENTITY(1,1) CONSTRAINT PKAcessosPerfilTiposOT PRIMARY KEY, IdPerfil int NOT NULL, CodTipClb nvarchar(5));
