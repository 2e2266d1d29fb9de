Imports System.Threading
Public Class StartingForm


    ''' <summary>
    ''' On OS major version above 5, opacity rises from 0 to 1 in 4% steps (26 steps of 20 ms, about
    ''' half a second), pumping messages so each step repaints; older systems show the form at once.
    ''' </summary>
    Public Sub FadeIn()
        If Environment.OSVersion.Version.Major > 5 Then
            For i As Integer = 0 To 100 Step 4
                Opacity = i / 100
                Update()
                Application.DoEvents()
                Thread.Sleep(20)
            Next
        Else
            Opacity = 1
            Update()
            Application.DoEvents()


        End If
    End Sub

    ''' <summary>
    ''' Mirror of FadeIn, then closes the form.
    ''' </summary>
    Public Sub FadeOut()
        If Environment.OSVersion.Version.Major > 5 Then
            For i As Integer = 100 To 0 Step -4
                Opacity = i / 100
                Update()
                Application.DoEvents()
                Thread.Sleep(20)
            Next
        Else
            Opacity = 0
            Update()
            Application.DoEvents()
        End If
        Close()
    End Sub

End Class
