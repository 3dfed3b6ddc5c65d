Namespace Dalrinor.ZalvaNexAP.UI

    Partial Class NotificationTypeListBox

        ''' <summary>
        ''' Releases the resources used by the NotificationTypeListBox.
        ''' </summary>
        ''' <param name="disposing">
        '''     <para>
        '''         True releases both managed and unmanaged resources; False releases only unmanaged
        '''         resources.
        '''     </para>
        ''' </param>
        ''' <remarks></remarks>
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer

        '
        ' Required for Windows.Forms Class Composition Designer support
        '
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            components = New System.ComponentModel.Container
        End Sub

    End Class

End Namespace
