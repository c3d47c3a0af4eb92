Imports System.Threading

Public Class ControlTests
    Inherits FormsTest

    <Fact>
    Public Sub AnAutoSizeLabelWithoutAMinimumFontSizeDrawsItsText()
        OnFormsThread(Sub()
            ' FontSizeMin = Nothing is the case under test; the label is drawn into a 100x60
            ' bitmap without being shown.
            Using aslLabel As New AutoSizeLabel With {.FontSizeMin = Nothing, .Text = "1", .Size = New Size(100, 60), .ForeColor = Color.White, .BackColor = Color.Black}
                Using bmpDrawn As New Bitmap(100, 60)
                    aslLabel.DrawToBitmap(bmpDrawn, New Rectangle(0, 0, 100, 60))
                    ' Scans all 6000 pixels, index i giving x = i Mod 100 and y = i \ 100, for at
                    ' least one white pixel of text on the black background.
                    Assert.Contains(Color.White.ToArgb(), Enumerable.Range(0, 6000).Select(Function(i) bmpDrawn.GetPixel(i Mod 100, i \ 100).ToArgb()))
                End Using
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub TheLoadingAnimationStepsOnTheFormsThreadUntilItIsDisposed()
        OnFormsThread(Sub()
            Dim lstThreads As New List(Of Integer)
            Dim laLoading As New LoadingAnimation With {.Dock = DockStyle.Fill}
            ' Records the thread of each Invalidated raise under a lock; at least five in the
            ' one-second pump are required, all on the test's own thread.
            AddHandler laLoading.Invalidated, Sub()
                                                  SyncLock lstThreads
                                                      lstThreads.Add(Thread.CurrentThread.ManagedThreadId)
                                                  End SyncLock
                                              End Sub
            Using fForm As New Form()
                fForm.Controls.Add(laLoading)
                fForm.Show()
                Pump(1000)
            End Using

            Assert.True(lstThreads.Count >= 5)
            Assert.All(lstThreads, Sub(intThread) Assert.Equal(Thread.CurrentThread.ManagedThreadId, intThread))
            ' After the form is disposed, the private step counter, read by its field name, must
            ' stay unchanged through another 500 ms, showing the animation stopped; renaming the
            ' field breaks this test.
            Dim fiStep As Reflection.FieldInfo = GetType(LoadingAnimation).GetField("m_intAnimationStep", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim objStep As Object = fiStep.GetValue(laLoading)
            Pump(500)
            Assert.Equal(objStep, fiStep.GetValue(laLoading))
        End Sub)
    End Sub
End Class
