' Extension that returns an enum value's DescriptionAttribute text, or its plain name when no
' attribute is found.
Imports System.ComponentModel

Public Module EnumExtension

    <System.Runtime.CompilerServices.Extension> _
    Public Function GetDescription(ByVal enumerationValue As [Enum]) As String
        ' Looks the member up by its ToString text. An unnamed value such as TireBrand 0 gives
        ' "0", matches no member and returns "0". A Nothing argument throws at GetType.
        Dim memberInfo() As System.Reflection.MemberInfo = enumerationValue.GetType().GetMember(enumerationValue.ToString())
        If memberInfo IsNot Nothing AndAlso memberInfo.Length > 0 Then
            Dim attributes As Object() = memberInfo(0).GetCustomAttributes(GetType(DescriptionAttribute), False)
            If attributes IsNot Nothing AndAlso attributes.Length > 0 Then
                Return DirectCast(attributes(0), DescriptionAttribute).Description
            End If
        End If
        Return enumerationValue.ToString()
    End Function

End Module
