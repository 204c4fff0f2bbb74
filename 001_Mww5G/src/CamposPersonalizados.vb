' Declares the labels, check boxes and one table layout panel of a Windows Forms form as fields of
' a partial class. Because each is Friend WithEvents, other parts of this class can handle their
' events with Handles clauses, and code elsewhere in the assembly can read or change them.
Option Explicit On

Imports ObsaRen
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CamposPersonalizados
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents rewires Handles-based handlers automatically whenever one of these fields is
    ''' reassigned.
    ''' </summary>
    Friend WithEvents LBMWWWEBPedManCausa As Label
    Friend WithEvents LBMWWWEBPedManSintoma As Label
    Friend WithEvents LBMWWWEBPedManOrgao As Label
    Friend WithEvents LBMWWWEBPedManRegisto As Label
    Friend WithEvents LBMWWWEBPedManInterventor As Label
    Friend WithEvents LBMWWWEBPedManSistema As Label
    Friend WithEvents LBMWWWEBPedManObjecto As Label
    Friend WithEvents LBMWWWEBPedManSolicitante As Label
    Friend WithEvents LBMWWWEBPedManDescricao As Label
    Friend WithEvents LBMWWWEBPedManOrcamento As Label
    Friend WithEvents LBMWWWEBPedManGrauUrgencia As Label
    ''' <summary>
    ''' A check box's Checked property gives its state as a Boolean.
    ''' </summary>
    Friend WithEvents CBMWWWEBPedManFMEA As CheckBox
    Friend WithEvents CBMWWWEBRegHH As CheckBox
    Friend WithEvents CBMWWWEBPedManCausaObg As CheckBox
    Friend WithEvents CBMWWWEBPedManSintomaObg As CheckBox
    Friend WithEvents CBMWWWEBPedManOrgaoObg As CheckBox
    Friend WithEvents CBMWWWEBPedManInterventorObg As CheckBox
    Friend WithEvents CBOTRepro As CheckBox
    Friend WithEvents CBMWWWEBOTCod02Vis As CheckBox
    Friend WithEvents LBMWWWEBOTCod02 As Label
    Friend WithEvents CBMWWWEBOTCod01Vis As CheckBox
    Friend WithEvents LBMWWWEBOTCod01 As Label
    Friend WithEvents CBMWWWEBOTGrauUrgenciaVis As CheckBox
    Friend WithEvents LBMWWWEBOTGrauUrgencia As Label
    Friend WithEvents CBCodPedMan01AgrVlrSel As CheckBox
    Friend WithEvents CBCodPedMan02AgrVlrSel As CheckBox
    Friend WithEvents LBMWWWEBMateriais As Label
    ''' <summary>
    ''' Controls placed in this panel are positioned by its row and column cells rather than by
    ''' their own Location.
    ''' </summary>
    Friend WithEvents TBLMWWWEBMateriais As TableLayoutPanel
    Friend WithEvents CBMWWWEBMateriaisReqSaida As CheckBox

End Class
