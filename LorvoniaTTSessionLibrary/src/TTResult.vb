' Stores one tallied answer: its display names, a numeric count, a value type and the lookup key
' it receives when added to a TTResults. The nested comparer orders results by count, highest
' first, then by name through StrComp.
Imports System.Collections.Generic

Public Class TTResult
    Property Name() As String = ""
    Property SecondaryName() As String = ""
    Public Count As Double = 0
    Property ValueType() As eValueType = eValueType.NoValue
    Property Key() As String = ""

    Public Sub New(ByVal sName As String)
        Name = sName
        Count = 0
    End Sub

    Public Class TTResultComparer
        Implements IComparer(Of TTResult)
        Public Function Compare(ByVal x As TTResult, ByVal y As TTResult) As Integer Implements System.Collections.Generic.IComparer(Of TTResult).Compare
            If x.Count > y.Count Then Return -1
            If x.Count < y.Count Then Return 1
            Return StrComp(x.Name, y.Name)
        End Function
    End Class
End Class
