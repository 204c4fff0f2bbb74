' Declares the shared state of a main Windows Forms window and a native call into kernel32. For
' each kind of list the program opens, a group of shared strings and an OrdemImp value is kept, so
' any code can read or set them without a form instance. The values persist for the whole process
' until overwritten.
Imports System.Runtime.InteropServices
Imports WindowsControl

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private RegCliente As ObsaRen.Functions.Cliente
    ''' <summary>
    ''' Shared, so every Principal instance and every other class see one value.
    ''' </summary>
    Public Shared ModoVisualizacao As String
    Public Shared ModoVisualizacaoObjectos As String
    Public Shared RegAlterado As Boolean
    Public Shared TipoMaterial As String
    ''' <summary>
    ''' These hold a list view and a tree view reachable from anywhere, and keep them referenced
    ''' until reassigned.
    ''' </summary>
    Public Shared ListViewObj As BrightIdeasSoftware.ObjectListView
    Public Shared TVObj As System.Windows.Forms.TreeView
    Public Shared CondiçãoObjecto As String
    Public Shared CondiçãoImpObjecto As String
    Public Shared FObjecto As String
    Public Shared OrdemAbrirObjecto As ObsaRen.Functions.OrdemImp
    Public Shared CondAbrirOT As String
    Public Shared CondiçãoImpOT As String
    Public Shared FOT As String
    Public Shared OrdemAbrirOT As ObsaRen.Functions.OrdemImp
    Public Shared CondiçãoMateriaisArmazem As String
    Public Shared CondiçãoImpMateriaisArmazem As String
    Public Shared FMateriaisArmazem As String
    Public Shared OrdemAbrirMateriaisArmazem As ObsaRen.Functions.OrdemImp
    Public Shared CondiçãoMateriaisMestreArtigos As String
    Public Shared CondiçãoImpMateriaisMestreArtigos As String
    Public Shared FMateriaisMestreArtigos As String
    Public Shared OrdemAbrirMateriaisMestreArtigos As ObsaRen.Functions.OrdemImp
    Public Shared CondEncomenda As String
    Public Shared CondImpEncomenda As String
    Public Shared FEncomenda As String
    Public Shared OrdemAbrirEncomenda As ObsaRen.Functions.OrdemImp
    Public Shared CondiçãoDocCusto As String
    Public Shared CondiçãoImpDocCusto As String
    Public Shared FDocCusto As String
    Public Shared OrdemAbrirDocCusto As ObsaRen.Functions.OrdemImp
    Public Shared CondiçãoImpItemCusto As String
    Public Shared FItemCusto As String
    Public Shared OrdemAbrirItemCusto As ObsaRen.Functions.OrdemImp

    ''' <summary>
    ''' SetThreadExecutionState returns the previous state, or zero on failure. SetLastError lets
    ''' Marshal.GetLastWin32Error report why, and being Private Shared, only Principal can call it.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="SetThreadExecutionState", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function SetThreadExecutionState(ByVal esFlags As Principal.EXECUTION_STATE) As Principal.EXECUTION_STATE
    End Function
End Class
