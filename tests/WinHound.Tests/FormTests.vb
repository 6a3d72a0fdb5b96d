Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormMainTests
    ''' <summary>
    ''' Pump runs the message loop on the test thread so the form can paint, handle events and
    ''' finish closing. It returns once the time is up or as soon as `until` returns True. A Nothing
    ''' `until` waits the full time.
    ''' </summary>
    Private Shared Sub Pump(ByVal seconds As Double, Optional ByVal until As Func(Of Boolean) = Nothing)
        Dim limit As DateTime = Now.AddSeconds(seconds)
        While Now < limit AndAlso (until Is Nothing OrElse Not until())
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Quit closes the form and waits up to five seconds for it to be disposed. It fails the test
    ''' if the form is still alive, so no window is left over for the next test.
    ''' </summary>
    Private Shared Sub Quit(ByVal f As formMain)
        f.Close()
        Pump(5, Function() f.IsDisposed)
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Sub StartsDisconnected()
        Dim f As New formMain
        f.Show()
        Pump(1)
        Assert.Equal({"Disconnected", "No Input", "Not Logging"}, {f.statusConnectionInfo.Text, f.statusStreamInfo.Text, f.statusLogInfo.Text})
        Assert.True(f.tsConnect.Enabled)
        Assert.False(f.tsDisconnect.Enabled Or f.tsLogStart.Enabled Or f.tsLogStop.Enabled)
        Quit(f)
    End Sub

    <Fact>
    Sub LegendClickTogglesItsSeries()
        Dim f As New formMain
        f.Show()
        Pump(1)
        ' Reflection reads the graph's private series collection, because only the series records
        ' where its legend entry is drawn. The cast assumes the field holds a
        ' classDataSeriesCollectionWithFDist.
        Dim collection As Object = GetType(controlGraph).GetField("state_data_collection", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f.graphActivity)
        Dim series As classDataSeries = CType(collection, classDataSeriesCollectionWithFDist).DSCFD_TryGetDataSeriesByIndex(1)
        ' The point is offset five pixels from the legend region's top-left corner so that it
        ' lands inside the region.
        Dim at As New Point(series.state_legendregion.X + 5, series.state_legendregion.Y + 5)
        Dim panel As Control = f.graphActivity.Field_MainPanelDB
        ' This invokes the panel's protected OnMouseMove or OnMouseClick with a left-button event
        ' at that point, as if the mouse were really there.
        Dim raise = Sub(name As String) GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(panel, {New MouseEventArgs(MouseButtons.Left, 1, at.X, at.Y, 0)})
        Dim before As Boolean = f.graphActivity.gdataIsSeriesEnabled(1)
        raise("OnMouseMove")
        Assert.Equal(Cursors.Hand, panel.Cursor)
        raise("OnMouseClick")
        ' Two clicks must flip the flag and then restore it, which shows a click toggles the
        ' series rather than setting it one way.
        Assert.NotEqual(before, f.graphActivity.gdataIsSeriesEnabled(1))
        raise("OnMouseClick")
        Assert.Equal(before, f.graphActivity.gdataIsSeriesEnabled(1))
        Quit(f)
    End Sub
End Class
