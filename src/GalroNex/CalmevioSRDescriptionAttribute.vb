' Resolves description attributes lazily from resources. On the first read of Description, the
' stored key is replaced by the text that GetResourceString returns, and the library subclass
' looks that text up in the project's resources.
Imports System.ComponentModel

Namespace GalroNex
<AttributeUsage(AttributeTargets.All)>
Public MustInherit Class CalmevioSRDescriptionAttribute
    Inherits DescriptionAttribute

    Private Replaced As Boolean

    Public Overrides ReadOnly Property Description() As String
        Get
            ' Replaced limits the lookup to the first read; a missing resource leaves an empty
            ' description, not the key.
            If (Not Me.Replaced) Then
                Me.Replaced = True
                DescriptionValue = If(GetResourceString(MyBase.Description), "")
            End If
            Return MyBase.Description
        End Get
    End Property

    Public Sub New(ByVal Name As String)
        MyBase.New(Name)
    End Sub

    Protected MustOverride Function GetResourceString(ByVal Name As String) As String
End Class

Friend NotInheritable Class CalmevioLibSRDescriptionAttribute
    Inherits CalmevioSRDescriptionAttribute

    Public Sub New(ByVal Name As String)
        MyBase.New(Name)
    End Sub

    Protected Overrides Function GetResourceString(ByVal Name As String) As String
        Return My.Resources.ResourceManager.GetString(Name)
    End Function
End Class
End Namespace
