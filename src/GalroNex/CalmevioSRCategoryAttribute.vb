' Lets category attributes resolve their names through a resource lookup: the base class routes
' CategoryAttribute's localization hook to an abstract GetResourceString, and the library subclass
' answers it from the project's resource manager.
Imports System.ComponentModel

Namespace GalroNex
<AttributeUsage(AttributeTargets.All)>
Public MustInherit Class CalmevioSRCategoryAttribute
    Inherits CategoryAttribute

    <Browsable(False)>
    Protected Overrides Function GetLocalizedString(ByVal value As String) As String
        Return GetResourceString(value)
    End Function
    Public Sub New(ByVal category As String)
        MyBase.New(category)
    End Sub

    Protected MustOverride Function GetResourceString(ByVal Name As String) As String
End Class

Friend NotInheritable Class CalmevioLibSRCategoryAttribute
    Inherits CalmevioSRCategoryAttribute

    Public Sub New(ByVal CategoryName As String)
        MyBase.New(CategoryName)
    End Sub

    Protected Overrides Function GetResourceString(ByVal Name As String) As String
        ' A missing resource yields Nothing, which CategoryAttribute treats as no translation, so
        ' the raw category name is kept.
        Return My.Resources.ResourceManager.GetString(Name)
    End Function
End Class
End Namespace
