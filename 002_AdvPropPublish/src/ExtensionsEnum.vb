Imports System.ComponentModel
Imports System.Runtime.CompilerServices

Namespace VALRETIA_Framework
    Public Module ExtensionsEnum
        ''' <summary>
        ''' True when a member of the value's enum type carries Description as its Description
        ''' attribute. Only the type of the value is used.
        ''' </summary>
        <Extension()>
        Public Function HasEnumDescription(value As [Enum], Description As String) As Boolean
            For Each member In value.GetType().GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
                Dim attr = CType(Attribute.GetCustomAttribute(member, GetType(DescriptionAttribute)), DescriptionAttribute)
                If attr IsNot Nothing AndAlso attr.Description = Description Then Return True
            Next
            Return False
        End Function
    End Module
End Namespace
