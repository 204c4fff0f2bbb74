''' <summary>
''' A plug-in of the program. The host (ObsaRen PluginManager) creates every public type of a registered
''' assembly that implements this interface, calls Initialize once, OptionsChanged when the user changes
''' the options, and Dispose when the program closes.
''' </summary>
Public Interface IPlugin
    ''' <param name="ConnectionString">connection string of the program's database</param>
    ''' <param name="Form">the program's main form</param>
    ''' <param name="User">code of the signed-in user</param>
    ''' <param name="Product">the product the program runs as</param>
    ''' <param name="Version">the product's version ("2.5", "1.5", "7.0")</param>
    Sub Initialize(ConnectionString As String, Form As Form, User As String, Product As ProductType, Version As String)
    Sub OptionsChanged()
    Sub Dispose()
End Interface

''' <summary>
''' A plug-in that may stop a purchase order from being issued.
''' </summary>
Public Interface IPurchaseOrderValidator
    Inherits IPlugin
    ''' <summary>False blocks issuing the purchase order id.</summary>
    Function CanIssue(Id As Integer) As Boolean
End Interface

''' <summary>The product the program runs as.</summary>
Public Enum ProductType
    AutoWinWin
    InnWinWin
    TorneLin
End Enum
