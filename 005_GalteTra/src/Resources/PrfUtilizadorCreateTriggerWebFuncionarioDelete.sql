-- An employee deleted from Funcionario leaves no profile link behind.
CREATE TRIGGER WebFuncionarioPerfil_delete ON Funcionario AFTER DELETE AS DELETE FROM WebFuncionarioPerfil WHERE CodFunCnr IN (SELECT CodFunCnr FROM deleted)
