' Summary window shown after archiving: the setters fill the file list and store the archive size,
' and Load turns that size into a label.
Option Explicit On

Imports System.Collections.Generic
Public Class ResultsFrm

    Public WriteOnly Property ArchivedFiles() As List(Of String)
        Set(ByVal value As List(Of String))
            ' Replaces any earlier contents, and BeginUpdate/EndUpdate stop the ListBox from
            ' repainting after each added item.
            Me.lstFiles.BeginUpdate()
            Me.lstFiles.Items.Clear()
            Dim s As String
            For Each s In value
                Me.lstFiles.Items.Add(s)
            Next
            Me.lstFiles.EndUpdate()
        End Set
    End Property

    Dim _size As Long
    ''' <summary>
    ''' The value is only stored here, so it must be set before the form loads.
    ''' </summary>
    Public WriteOnly Property ArchiveSize() As Long
        Set(ByVal value As Long)
            _size = value
        End Set
    End Property

    Private Sub ResultsFrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim size As String = String.Empty
        Dim numSize As Double = _size

        If _size < 999 Then
            size = numSize.ToString("0.00 bytes.")
        ElseIf _size < 2000000 Then
            numSize /= 1024
            size = numSize.ToString("0.00 K.")
        Else
            ' Larger sizes are shown in megabytes, for example 3,145,728 / 1,048,576 = 3.00.
            numSize /= (1024 * 1024)
            size = numSize.ToString("0.00 meg.")
        End If

        Me.Label2.Text = "The archive size is " & size
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
