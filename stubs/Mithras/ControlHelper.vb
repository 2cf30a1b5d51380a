' Stand-in for the Mithras library's UI-thread helper, written from this program's calls
' (ControlHelper.UIThread(Me, Sub() … End Sub) in the forms' protocol event handlers).

Namespace Mithras.UIThreadHelper

    ''' <summary>
    ''' Runs code on the thread that owns a control.
    ''' </summary>
    Public NotInheritable Class ControlHelper

        ''' <summary>
        ''' Runs <paramref name="action"/> on the UI thread of <paramref name="control"/>: through
        ''' Invoke (waiting for it) when called from another thread, else directly. Nothing runs
        ''' once the control is disposed.
        ''' </summary>
        Public Shared Sub UIThread(ByVal control As Control, ByVal action As MethodInvoker)
            If control.IsDisposed OrElse control.Disposing Then Return
            If control.InvokeRequired Then
                Try
                    control.Invoke(action)
                Catch ex As ObjectDisposedException
                    ' The control closed while the call waited; nothing left to update.
                End Try
            Else
                action()
            End If
        End Sub

    End Class

End Namespace
