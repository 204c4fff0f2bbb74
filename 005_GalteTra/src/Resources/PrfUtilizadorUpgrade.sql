-- Access profiles: the columns of Acessos that the profile editor's model maps besides the key.
ALTER TABLE Acessos ADD SnhUser__ nvarchar(255) NULL;
ALTER TABLE Acessos ADD NivAcesso nvarchar(50) NULL;
