' Holds an address as private fields, each behind a pass-through public property: group, number,
' search name, three name lines, street, postcode, city and LKZ. No property validates, trims or
' cross-checks its value. The only conversion happens in intNummer, which exposes the Integer
' number field as a string.
Imports System
Imports System.Web.Services
Imports System.Xml.Serialization

Public Class clsBaseLiBraSAdresse
#Region "Mitgliedervariablen"
    ''' <summary>
    ''' Short limits the group to the range -32768 through 32767; larger values fail when they are
    ''' assigned through intGruppe.
    ''' </summary>
    Private m_intGruppe As Short
    Private m_intNummer As Integer
    ''' <summary>
    ''' These string fields have no initializer, so each property reads back as Nothing until it is
    ''' set.
    ''' </summary>
    Private m_Suchname As String
    Private m_Name1 As String
    Private m_Name2 As String
    Private m_Name3 As String
    Private m_Straße As String
    Private m_PLZ As String
    Private m_Ort As String
    Private m_LKZ As String
#End Region
#Region "Mögliche Werte"
    Public Property intGruppe() As Short
        Get
            Return m_intGruppe
        End Get
        Set(ByVal Value As Short)
            m_intGruppe = Value
        End Set
    End Property
    ''' <summary>
    ''' The property is typed String over an Integer field, so Visual Basic converts on each access.
    ''' Setting "42" stores 42 and reads back as "42". A non-numeric or out-of-range string throws
    ''' on assignment, and leading zeros are lost, so "007" comes back as "7".
    ''' </summary>
    Public Property intNummer() As String
        Get
            Return m_intNummer
        End Get
        Set(ByVal Value As String)
            m_intNummer = Value
        End Set
    End Property
    Public Property Suchname() As String
        Get
            Return m_Suchname
        End Get
        Set(ByVal Value As String)
            m_Suchname = Value
        End Set
    End Property
    Public Property Name1() As String
        Get
            Return m_Name1
        End Get
        Set(ByVal Value As String)
            m_Name1 = Value
        End Set
    End Property
    Public Property Name2() As String
        Get
            Return m_Name2
        End Get
        Set(ByVal Value As String)
            m_Name2 = Value
        End Set
    End Property
    Public Property Name3() As String
        Get
            Return m_Name3
        End Get
        Set(ByVal Value As String)
            m_Name3 = Value
        End Set
    End Property
    Public Property Straße() As String
        Get
            Return m_Straße
        End Get
        Set(ByVal Value As String)
            m_Straße = Value
        End Set
    End Property
    Public Property PLZ() As String
        Get
            Return m_PLZ
        End Get
        Set(ByVal Value As String)
            m_PLZ = Value
        End Set
    End Property
    Public Property Ort() As String
        Get
            Return m_Ort
        End Get
        Set(ByVal Value As String)
            m_Ort = Value
        End Set
    End Property
    Public Property LKZ() As String
        Get
            Return m_LKZ
        End Get
        Set(ByVal Value As String)
            m_LKZ = Value
        End Set
    End Property
#End Region
#Region "Adresse Anlegen"
    Function AdressePrüfenUndAnlegen() As Integer

    End Function
#End Region
End Class
