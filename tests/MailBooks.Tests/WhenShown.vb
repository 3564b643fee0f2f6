''' <summary>
''' A timer that, once a visible form of type T is open (and Ready, when given, says so), runs Act on it once (Act
''' must end what it opened). A failing Act closes the form; the failure is rethrown by Dispose.
''' </summary>
Friend Class WhenShown(Of T As Form)
    Implements IDisposable
    Private ReadOnly Tmr As New Timer With {.Interval = 100}
    Private Failure As Exception = Nothing
    Public Done As Boolean = False

    Public Sub New(ByVal Act As Action(Of T), Optional ByVal Ready As Func(Of T, Boolean) = Nothing)
        AddHandler Tmr.Tick, Sub()
                                 Dim F As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                 If F Is Nothing OrElse (Ready IsNot Nothing AndAlso Not Ready(F)) Then Return
                                 Tmr.Stop()
                                 Done = True
                                 Try
                                     Act(F)
                                 Catch ex As Exception
                                     Failure = ex
                                     F.Close()
                                 End Try
                             End Sub
        Tmr.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tmr.Dispose()
        If Failure IsNot Nothing Then Throw New Exception("Acting on " & GetType(T).Name & " failed", Failure)
    End Sub
End Class
