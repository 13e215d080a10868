' Pairs a numeric level with a display string; the string can be set through a write-only property
' and read back only through GetText.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Xml.Serialization

Namespace UI
<Serializable> _
Public NotInheritable Class LevelTextEntry

#Region "Private Fields"

    ''' <summary>
    ''' Starts as an empty string, so GetText returns "" after the parameterless constructor. The
    ''' two-argument constructor stores whatever text it is given, including Nothing.
    ''' </summary>
    Private _text As String = String.Empty
    Private _level As Double

#End Region

#Region "Constructor"

    Public Sub New()
    End Sub

    Public Sub New(ByVal level As Double, ByVal text As String)
        _level = level
        _text = text
    End Sub


#End Region

#Region "Public Properties"

    Public Property Level As Double
        Get
            Return _level
        End Get
        Set(value As Double)
            _level = value
        End Set
    End Property

    ''' <summary>
    ''' Because Text has no getter, XmlSerializer skips it.
    ''' </summary>
    <Localizable(True), Category("LevelTextEntry"), DefaultValue(""),
    Description("The text string to be displayed."), Browsable(True)>
    Public WriteOnly Property Text As String
        Set(value As String)
            _text = value
        End Set
    End Property

    Public Function GetText() As String
        Return _text
    End Function

#End Region

End Class
End Namespace
