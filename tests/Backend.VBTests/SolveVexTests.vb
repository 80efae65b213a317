Imports SolveVex.Common.Common_Class_Library2
Imports Xunit

Public Class SolveVexTests

    ''' <summary>
    ''' Minimal concrete item for exercising the base collection; Name only tells the items apart in
    ''' the enumeration check.
    ''' </summary>
    Private Class NamedItem
        Inherits PELLELIAParameterItem
        Public Name As String
        Public Sub New(ByVal strName As String)
            Name = strName
        End Sub
    End Class

    Private Class NamedItems
        Inherits PELLELIAParameterItems
    End Class

    ''' <summary>
    ''' Returns whatever action throws, or Nothing if it completes, so the exception keeps the stack
    ''' traces it got when thrown.
    ''' </summary>
    Private Shared Function Thrown(ByVal action As Action) As Exception
        Try
            action()
        Catch ex As Exception
            Return ex
        End Try
        Return Nothing
    End Function

    <Fact>
    Public Sub ParseExceptionListsTheChainWithTheInnermostStackTrace()
        Dim ex = Thrown(Sub()
                            Try
                                Throw New ArgumentException("inner")
                            Catch inner As Exception
                                Throw New InvalidOperationException("outer", inner)
                            End Try
                        End Sub)
        Dim text = ParseException(ex)
        Dim innerTrace = ex.InnerException.StackTrace
        ' One line per exception from outermost to innermost, each being the message and its
        ' Source in parentheses, then a blank line and only the innermost stack trace.
        Assert.Equal("outer (Backend.VBTests)" & vbCrLf & "inner (Backend.VBTests)" & vbCrLf & vbCrLf &
                     "Stack Trace:" & vbCrLf & innerTrace, text)
        ' An exception that was never thrown has an empty Source and no stack trace, which gives
        ' empty parentheses and nothing after the header.
        Assert.Equal("alone ()" & vbCrLf & vbCrLf & "Stack Trace:" & vbCrLf, ParseException(New Exception("alone")))
    End Sub

    <Fact>
    Public Sub KeyedCollectionAddsFindsRemovesAndEnumerates()
        Dim items As New NamedItems()
        Dim first = items.Add(New NamedItem("first"))
        Dim second As New NamedItem("second") With {.Key = "preset"}
        items.Add(second)
        items.Add(New NamedItem("third"))
        ' Add assigns "KEY" plus a running count and overwrites any preset key, so "preset" finds
        ' nothing.
        Assert.Equal("KEY1", first.Key)
        Assert.Equal("KEY2", second.Key)
        Assert.Same(second, items.Item("KEY2"))
        Assert.Same(first, items.Item(0))
        Assert.Null(items.Item("preset"))

        items.Remove("KEY1")
        items.Remove("missing")
        Assert.Equal(2, items.Count)
        Dim added = items.Add(New NamedItem("fourth"))
        ' The count is back to 2, yet the next key is KEY4, so numbers are never reused after a
        ' removal.
        Assert.Equal("KEY4", added.Key)
        ' Index 0 now holds "second", leaving third and fourth in insertion order.
        items.Remove(0)

        Dim names As New List(Of String)
        For Each item As NamedItem In items
            names.Add(item.Name)
        Next
        Assert.Equal({"third", "fourth"}, names)
    End Sub

End Class
