Imports System.ComponentModel

Namespace GalroNex
''' <summary>
''' Eine Basisklasse für Resourcenbasierte Displayname Attribute
''' </summary>
''' <remarks></remarks>
Public MustInherit Class CalmevioSRDisplayNameAttribute
    Inherits CalmevioDisplayNameAttribute
    Private Replaced As Boolean

    Protected MustOverride Function GetResourceString(Name As String) As String

    ''' <summary>
    ''' Erzeugt und initialisiert eine Instanz dieser Klasse
    ''' </summary>
    ''' <param name="Name">Der Name des Resourcenstrings</param>
    ''' <remarks></remarks>
    Public Sub New(Name As String)
        MyBase.New(Name)
    End Sub

    ''' <summary>
    ''' The base name starts as the resource key given to the constructor. On first read it is
    ''' replaced by the looked-up text, and the flag makes the lookup happen only once.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayName() As String
        Get
            If Replaced = False Then
                Replaced = True
                ' Appending an empty string turns a missing resource (Nothing) into an empty name.
                DisplayNameValue = GetResourceString(MyBase.DisplayName) & ""
            End If
            Return MyBase.DisplayName
        End Get
    End Property


End Class

''' <summary>
''' Eine Resourcenbasierte DisplayName Attribut-Klasse
''' </summary>
''' <remarks></remarks>
Friend NotInheritable Class CalmevioLibSRDisplayNameAttribute
    Inherits CalmevioSRDisplayNameAttribute
    ''' <summary>
    ''' Errzeuig und initialisiert eine neue instnaz aus dieser Klasse
    ''' </summary>
    ''' <param name="Name">Der Schlüssel des Resourcenstrings</param>
    ''' <remarks></remarks>
    Public Sub New(Name As String)
        MyBase.New(Name)
    End Sub


    Protected Overrides Function GetResourceString(Name As String) As String
        ' The lookup uses the current UI culture. An unknown key returns Nothing.
        Return My.Resources.Resources.ResourceManager.GetString(Name)
    End Function
End Class
End Namespace
