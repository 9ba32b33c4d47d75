' Defines a display-name attribute, allowed once per class, event, field, method or property, that
' passes its text unchanged to DisplayNameAttribute.
Imports System.ComponentModel

Namespace GalroNex
<AttributeUsage(AttributeTargets.Class Or AttributeTargets.Event Or AttributeTargets.Field Or AttributeTargets.Method Or AttributeTargets.Property, AllowMultiple:=False)>
Public Class CalmevioDisplayNameAttribute
    Inherits DisplayNameAttribute

    Public Sub New(ByVal DisplayName As String)
        MyBase.New(DisplayName)
    End Sub

End Class
End Namespace
