''' <summary>
''' Drops duplicate list entries and keeps each first occurrence in order: the ArrayList routine
''' edits its argument in place and counts removals, while the overloads return a new list built
''' with a dictionary of values already seen.
''' </summary>
Module mod_DALSATRO_FunctionArray
    Public Function KillDoubleEntries(ByRef RefArray As System.Collections.ArrayList) As Long
        Dim i As Long
        For i = 0 To RefArray.Count - 1
            Dim j As Long
            For j = i + 1 To RefArray.Count - 1
                ' For bounds are fixed when each loop starts, so this guard keeps j inside the
                ' list after removals.
                If i <> j And RefArray.Count - 1 >= j Then
                    If RefArray(i).ToString = RefArray(j).ToString Then
                        RefArray.RemoveAt(CInt(j))
                        KillDoubleEntries += 1
                        ' Stepping back rechecks the item that shifted into the freed slot; for
                        ' example, ["a","b","a","a"] loses both later "a" entries, giving 2.
                        j = j - 1
                    End If
                End If
            Next
        Next
    End Function

    Public Function RemoveDoubleItems(List As List(Of String)) As List(Of String)
        Dim hashset As New Dictionary(Of String, String)()
        Dim ReturnList As New List(Of String)()
        For Each Item In List
            ' Only the dictionary's keys matter here; the stored value is never read.
            If Not hashset.ContainsKey(Item) Then
                Call hashset.Add(Item, String.Empty)
                Call ReturnList.Add(Item)
            End If
        Next
        Return ReturnList
    End Function

    Public Function RemoveDoubleItems(List As List(Of Integer)) As List(Of Integer)
        Dim hashset As New Dictionary(Of Integer, Integer)()
        Dim ReturnList As New List(Of Integer)()
        For Each ListItem In List
            Dim Item As String = ListItem
            If Not hashset.ContainsKey(Item) Then
                Call hashset.Add(Item, 0)
                Call ReturnList.Add(Item)
            End If
        Next
        Return ReturnList
    End Function

End Module
