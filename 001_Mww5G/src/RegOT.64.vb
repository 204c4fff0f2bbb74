Imports ObsaRen
Imports WinCtrl
Imports CrystalDecisions
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports
Imports System.IO.File
Imports PluginAcessos

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

End Class
