' Provides a wait that keeps processing window messages, and a URL decoder that falls back to its
' input.
Option Explicit On

Module basCommNet4

        Public Sub pSleepDoEvents(ByVal mSec As Long)
                Dim i As Long
                ' Waits in 10 ms slices, so mSec 25 gives i = 0, 10, 20: three sleeps, about 30
                ' ms. Zero or less skips the loop.
                For i = 0 To mSec - 1 Step 10
                        Threading.Thread.Sleep(10)
                        Application.DoEvents()
                Next
        End Sub

        Public Function pURLDecode(ByVal strIn As String) As String
                Dim r = strIn
                Try
                        r = System.Net.WebUtility.UrlDecode(strIn)
                Catch ex As Exception

                End Try
                ' If decoding threw, r still holds strIn unchanged.
                Return r
        End Function
End Module
