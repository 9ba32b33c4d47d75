' Converts enum values to and from strings, preferring each field's DisplayNameAttribute text over
' the member name. ConvertTo finds the field through the value's member name and reads its
' attribute. ConvertFrom scans every field for a matching display name and otherwise falls back to
' Enum.Parse on the raw string.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Reflection

Namespace GalroNex
Public Class CalmevioExtendedEnumConverter
    Inherits EnumConverter

    Private enumType As Type

    Public Sub New(ByVal type As Type)
        MyBase.New(type)
        enumType = type
    End Sub

    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destType As Type) As Boolean
        Return destType Is GetType(String)
    End Function

    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destType As Type) As Object
        ' The field is found through the member name of the value, so the attribute read is the
        ' one declared on that enum member.
        Dim DisplayNameAttribute As DisplayNameAttribute = CType(Attribute.GetCustomAttribute(enumType.GetField([Enum].GetName(enumType, value)), GetType(DisplayNameAttribute)), DisplayNameAttribute)
        If DisplayNameAttribute IsNot Nothing Then
            Return DisplayNameAttribute.DisplayName
        End If

        Return value.ToString()
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal srcType As Type) As Boolean
        Return srcType Is GetType(String)
    End Function

    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
        For Each field As FieldInfo In enumType.GetFields()
            Dim DisplayNameAttribute As DisplayNameAttribute = CType(Attribute.GetCustomAttribute(field, GetType(DisplayNameAttribute)), DisplayNameAttribute)
            ' The match is exact and case-sensitive: a display name of "Fast Mode" matches only
            ' that exact string.
            If DisplayNameAttribute IsNot Nothing AndAlso DirectCast(value, String) = DisplayNameAttribute.DisplayName Then
                Return [Enum].Parse(enumType, field.Name)
            End If
        Next

        ' Reached only when no display name matches, so plain member names still parse.
        Return [Enum].Parse(enumType, DirectCast(value, String))
    End Function
End Class
End Namespace
