''' <summary>
''' Keeps find/replace pairs in two parallel arrays whose length always equals Count, so FindWhat(i)
''' pairs with ReplaceWith(i). Add grows both arrays by one and fills the new last slot, and Clear
''' shrinks both to zero.
''' </summary>
Public Class FindMatchesClass
    Public FindWhat() As String
    Public ReplaceWith() As String
    Public Count As Integer

    Public Sub New()
        Array.Resize(FindWhat, 0)
        Array.Resize(ReplaceWith, 0)
        Count = 0
    End Sub

    Public Sub Add(ByVal FindWhatValue As String, ByVal ReplaceWithValue As String)
        Count = Count + 1
        Array.Resize(FindWhat, Count)
        Array.Resize(ReplaceWith, Count)
        FindWhat(Count - 1) = FindWhatValue
        ReplaceWith(Count - 1) = ReplaceWithValue
    End Sub

    Public Sub Clear()
        Count = 0
        Array.Resize(FindWhat, Count)
        Array.Resize(ReplaceWith, Count)
    End Sub

End Class
