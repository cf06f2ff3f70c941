Imports System.Collections.Concurrent

''' <summary>
''' Collects what a socket raises on its own thread, for a test to wait on.
''' </summary>
Public Class Waiting(Of T)
    Private Items As New BlockingCollection(Of T)

    Public Sub Add(ByVal item As T)
        Items.Add(item)
    End Sub

    ''' <summary>
    ''' The next item that matches, skipping others; fails after five seconds.
    ''' </summary>
    Public Function NextWhere(ByVal match As Func(Of T, Boolean)) As T
        Dim item As T
        Do
            If Not Items.TryTake(item, 5000) Then Throw New TimeoutException("Nothing came that the test waited for.")
        Loop Until match(item)
        Return item
    End Function
End Class
