' Declares the TarefasFicha column layout, passes it to VerificarTabela and returns that Resultado
' as is. The layout has a two-part key made of UltAptTrf (smallint) and UltAptFic (int), a set of
' nullable code, flag and numeric fields, and a base TxtPlnMan text with twenty suffixed copies,
' all at Tamanho -1. Many of these fields recur in TarefasOts with identical types and sizes, so a
' change to one table leaves the two differing unless it is made in both.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class DB

#Region "Verificar tabela"
    Private Function VerificarTabelaTarefasFicha(ByVal TipoBD As String) As Resultado
        ' Estrutura da tabela
        Dim Campos As New List(Of Campos)
        ' UltAptTrf is a smallint, so its values must lie between -32768 and 32767. Together with
        ' UltAptFic it forms the key, so each pair of values is unique.
        Campos.Add(New Campos With {.NomeCampo = "UltAptTrf", .IsNull = False, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = True})
        ' UltAptFic is a key field and not nullable here, whereas TarefasOts declares a field of
        ' the same name as nullable and outside its key.
        Campos.Add(New Campos With {.NomeCampo = "UltAptFic", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        ' CodTipPrp holds at most one character, the same size as in TarefasOts.
        Campos.Add(New Campos With {.NomeCampo = "CodTipPrp", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodPlnMan", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgPlnMan", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodPlnPrp", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnPrp", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ' TdmPlnPrp is a float with Tamanho 0, like every non-text field in these layouts.
        Campos.Add(New Campos With {.NomeCampo = "TdmPlnPrp", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' The base TxtPlnMan and the twenty suffixed variants below all use Tamanho -1, the same
        ' value given to the other unbounded text fields in these tables.
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnMan", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' NroPlnMan is a smallint in both TarefasFicha and TarefasOts; changing its type in only
        ' one place leaves the two tables differing.
        Campos.Add(New Campos With {.NomeCampo = "NroPlnMan", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})

        ' No follow-up update runs for this table, so its nullable flags keep whatever values they
        ' already hold.
        Return VerificarTabela(TipoBD, "TarefasFicha", Campos)
    End Function
#End Region

End Class
