Imports System.Collections.Generic
Imports System.Runtime.CompilerServices

Public Module PaperSizeExtensions
    ''' <summary>
    ''' The entry of the list for that paper size, or Nothing when the list has none.
    ''' </summary>
    <Extension()>
    Public Function LookupByPaperSize(list As List(Of ToolGlobalPreferences.PaperSizeStartPoint), Size As ToolGlobalPreferences.PaperSize) As ToolGlobalPreferences.PaperSizeStartPoint
        Return list.Find(Function(p) p.SizeName = Size)
    End Function
End Module
