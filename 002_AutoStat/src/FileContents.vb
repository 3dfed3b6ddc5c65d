Imports System.IO

''' <summary>
''' A tab-separated file parsed into a DataTable on first use, and parsed again whenever its write
''' time changes.
''' </summary>
Public Class FileContents

   Public Sub New(ByVal theFileName As String)
      Me.m_FileName = theFileName
      m_FileLastChanged = DataFile.LastWriteTime(m_FileName)
   End Sub

   Public Sub ClearAllRefs()
      If Not IsNothing(m_Contents) Then
         m_Contents = Nothing
      End If
      If Not IsNothing(m_FileLastChanged) Then
         m_FileLastChanged = Nothing
      End If
   End Sub

#Region " Fields "

   Private m_FileName As String = Nothing
   Private m_Contents As DataTable = Nothing
   Private m_FileLastChanged As Date = Nothing

#End Region


#Region " Properties "

   Public ReadOnly Property FileName() As String
      Get
         Return m_FileName
      End Get
   End Property

   Public ReadOnly Property Contents() As DataTable
      Get
         Dim fileInfo As New FileInfo(m_FileName)
         ' Any change in write time, earlier or later, causes a re-parse.
         If IsNothing(m_Contents) OrElse _
            Date.Compare(m_FileLastChanged, fileInfo.LastWriteTime) <> 0 Then
            ' The time is stored before parsing, and a failed parse leaves Contents Nothing, so
            ' the next read tries again.
            m_FileLastChanged = fileInfo.LastWriteTime
            CreateDataTable()
         End If

         Return m_Contents
      End Get
   End Property

#End Region

   Private Sub CreateDataTable()
      Dim sr As StreamReader = Nothing
      Try
         Dim allRows As New ArrayList()
         Dim maxColumns As Integer = 0 'assume data file is emtpy

         ' If the file doesn't exist then return null
         If File.Exists(m_FileName) Then
            ' Cycle through all rows
            sr = New StreamReader(m_FileName)
            Dim aRow As String = sr.ReadLine
            While Not IsNothing(aRow)
               ' Split each row into columns
               Dim columnValues() As String = aRow.Split(vbTab.ToCharArray)
               allRows.Add(columnValues)

               ' If the number of columns in our row is > max columns and a new max
               If columnValues.Length > maxColumns Then
                  maxColumns = columnValues.Length
               End If
               aRow = sr.ReadLine
            End While
         End If

         ' Create our datatable to hold our data
         m_Contents = New DataTable(m_FileName)

         ' Add the right number of columns to our datatable
         For i As Integer = 0 To maxColumns - 1
            m_Contents.Columns.Add(ASEnvironment.GetColumnName(i))
         Next

         ' Add the rows to our table
         For Each row As String() In allRows
            ' There is no primary key, so every line becomes a new row.
            m_Contents.LoadDataRow(row, True)
         Next

      Catch exp As Exception
         ASEnvironment.Msg(ASConst.Messages.FileReadFailed(m_FileName, exp.Message), vbCritical, "AutoStat")
         m_Contents = Nothing
      Finally
         ' A close error is ignored so it cannot replace the parse result.
         Try
            If Not IsNothing(sr) Then
               sr.Close()
            End If
         Catch exp As Exception
            'eat the exception 
         End Try
      End Try
   End Sub

End Class
