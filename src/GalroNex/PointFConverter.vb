' Converts PointF values to and from list-separated text, and to an InstanceDescriptor for
' designer code generation, and exposes X and Y as editable sub-properties. Both parsing and
' formatting use the culture's list separator and apply the Single converter to each coordinate.
' CreateInstance rebuilds a point from edited X and Y values.
Imports System.ComponentModel.Design.Serialization
Imports System.Globalization
Imports System.ComponentModel
Imports System.Reflection

Namespace GalroNex
Public Class PointFConverter
    Inherits TypeConverter

    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        Return ((sourceType Is GetType(String)) OrElse MyBase.CanConvertFrom(context, sourceType))
    End Function

    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        Return ((destinationType Is GetType(InstanceDescriptor)) OrElse MyBase.CanConvertTo(context, destinationType))
    End Function

    ''' <summary>
    ''' Non-string input goes to the base converter. Strings are trimmed, split and parsed as Single
    ''' per part: under en-US, whose list separator is a comma, "1.5, 2" gives PointF(1.5, 2).
    ''' Whitespace-only text returns Nothing, and any part count other than two throws
    ''' ArgumentException.
    ''' </summary>
    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
        Dim str As String = TryCast(value, String)
        If (str Is Nothing) Then
            Return MyBase.ConvertFrom(context, culture, value)
        End If
        Dim text As String = str.Trim
        If (text.Length = 0) Then
            Return Nothing
        End If
        If (culture Is Nothing) Then
            culture = CultureInfo.CurrentCulture
        End If
        ' Only the first character of a multi-character list separator is used for splitting.
        Dim ch As Char = culture.TextInfo.ListSeparator.Chars(0)
        Dim values As String() = text.Split(New Char() {ch})
        Dim coordinates As Single() = New Single((values.Length - 1)) {}
        Dim converter As TypeConverter = TypeDescriptor.GetConverter(GetType(Single))
        Dim i As Integer
        For i = 0 To coordinates.Length - 1
            coordinates(i) = CSng(converter.ConvertFromString(context, culture, values(i)))
        Next i
        If (coordinates.Length = 2) Then
            Return New PointF(coordinates(0), coordinates(1))
        End If
        Throw New ArgumentException("TextParseFailedFormat")
    End Function

    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If (destinationType Is Nothing) Then
            Throw New ArgumentNullException("destinationType")
        End If
        ' Formats as X, separator, space, Y: under en-US, PointF(1.5, 2) becomes "1.5, 2", which
        ' ConvertFrom reads back.
        If ((destinationType Is GetType(String)) AndAlso (TypeOf value Is PointF)) Then
            Dim point As PointF = CType(value, PointF)
            If (culture Is Nothing) Then
                culture = CultureInfo.CurrentCulture
            End If
            Dim converter As TypeConverter = TypeDescriptor.GetConverter(GetType(Single))
            Return String.Join((culture.TextInfo.ListSeparator + " "), New String() {converter.ConvertToString(context, culture, point.X), converter.ConvertToString(context, culture, point.Y)})
        End If
        ' Points to PointF's (Single, Single) constructor so a designer can serialize the value as
        ' a constructor call.
        If ((destinationType Is GetType(InstanceDescriptor)) AndAlso (TypeOf value Is PointF)) Then
            Dim point As PointF = CType(value, PointF)
            Dim types As Type() = {GetType(Single), GetType(Single)}
            Dim constructor As ConstructorInfo = GetType(PointF).GetConstructor(types)
            If (Not constructor Is Nothing) Then
                Return New InstanceDescriptor(constructor, New Object() {point.X, point.Y})
            End If
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

    ''' <summary>
    ''' Expects the dictionary to hold "X" and "Y" entries that convert to Single.
    ''' </summary>
    Public Overrides Function CreateInstance(ByVal context As ITypeDescriptorContext, ByVal propertyValues As IDictionary) As Object
        Return New PointF(CSng(propertyValues("X")), CSng(propertyValues("Y")))
    End Function

    Public Overrides Function GetCreateInstanceSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetProperties(ByVal context As ITypeDescriptorContext, ByVal value As Object, ByVal attributes As Attribute()) As PropertyDescriptorCollection
        ' Returns PointF's own properties filtered by the given attributes, with X and Y placed
        ' first in that order.
        Return TypeDescriptor.GetProperties(GetType(PointF), attributes).Sort(New String() {"X", "Y"})
    End Function

    Public Overrides Function GetPropertiesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

End Class

End Namespace
