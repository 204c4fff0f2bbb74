''' <summary>
''' The colours of the program's tool bars, for a ToolStripProfessionalRenderer: light buttons with a blue-grey
''' highlight instead of the system's.
''' </summary>
Public Class ToolBarColors
    Inherits ProfessionalColorTable

    ''' <summary>
    ''' Hover colour. Using it for the highlight and for all three gradient stops makes a hovered
    ''' button a flat fill.
    ''' </summary>
    Private Shared ReadOnly Realce As Color = Color.FromArgb(210, 222, 235)
    ''' <summary>
    ''' Darker shade shared by pressed and checked buttons, so a toggled-on button looks pressed.
    ''' </summary>
    Private Shared ReadOnly RealceEscuro As Color = Color.FromArgb(176, 196, 218)
    ''' <summary>
    ''' Dark outline around a hovered button.
    ''' </summary>
    Private Shared ReadOnly Contorno As Color = Color.FromArgb(52, 73, 94)

    Public Overrides ReadOnly Property ButtonSelectedHighlight As Color
        Get
            Return Realce
        End Get
    End Property
    ''' <summary>
    ''' Begin, middle and end are all the same colour, so the renderer draws no visible gradient.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonSelectedGradientBegin As Color
        Get
            Return Realce
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonSelectedGradientMiddle As Color
        Get
            Return Realce
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonSelectedGradientEnd As Color
        Get
            Return Realce
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonSelectedBorder As Color
        Get
            Return Contorno
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonPressedGradientBegin As Color
        Get
            Return RealceEscuro
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonPressedGradientMiddle As Color
        Get
            Return RealceEscuro
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonPressedGradientEnd As Color
        Get
            Return RealceEscuro
        End Get
    End Property
    ''' <summary>
    ''' Checked buttons use the pressed shade in all three stops as well.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonCheckedGradientBegin As Color
        Get
            Return RealceEscuro
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonCheckedGradientMiddle As Color
        Get
            Return RealceEscuro
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonCheckedGradientEnd As Color
        Get
            Return RealceEscuro
        End Get
    End Property
    ''' <summary>
    ''' The strip background is flat SystemColors.Control, following the system theme.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripGradientBegin As Color
        Get
            Return SystemColors.Control
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientMiddle As Color
        Get
            Return SystemColors.Control
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientEnd As Color
        Get
            Return SystemColors.Control
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripBorder As Color
        Get
            ' The border has the background colour, so the strip shows no outline.
            Return SystemColors.Control
        End Get
    End Property

End Class
