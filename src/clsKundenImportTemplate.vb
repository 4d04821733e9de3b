''' <summary>
''' Overrides the address-import properties of clsBaseLiBraSAdresseImport with fixed behaviour:
''' every setter in this class discards its value, so nothing written through these properties is
''' stored. Reads return constants instead of state. SuchName, Anrede, Name1, Name2, Strasse, Land,
''' PLZ and Ort give an empty string, while Gruppe and Nummer, whose getters contain no Return,
''' yield the Integer default 0. Code that fills an instance and reads it back gets these same
''' values for any input, and base-class code that reads these overridable properties sees them as
''' well.
''' </summary>
Public Class clsKundenImportTemplate
    Inherits clsBaseLiBraSAdresseImport
    Dim lngSession As Integer
    Dim lngSearch As Integer

    Sub Set_Session_Search_Document()
    End Sub

#Region "Mögliche Werte"
    Public Overrides Property Gruppe() As Integer
        Get

        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
    Public Overrides Property Nummer() As Integer
        Get
        End Get
        Set(ByVal value As Integer)
        End Set
    End Property
    Public Overrides Property SuchName() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Overrides Property Anrede() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Overrides Property Name1() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Overrides Property Name2() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Overrides Property Strasse() As String

        Set(ByVal value As String)
        End Set
        Get
            Return ""
        End Get
    End Property
    Public Overrides Property Land() As String

        Set(ByVal value As String)
        End Set
        Get
            Return ""
        End Get
    End Property
    Public Overrides Property PLZ() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Overrides Property Ort() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)
        End Set
    End Property
#End Region
End Class
