Public Class ConfidenceIntervalTable
#Region "Fields"
    Private ThisOutput As SummaryStatsOutput
    Private ThisAnalysis As Analysis
    ''' <summary>
    ''' Uses the instance that allows a None value.
    ''' </summary>
    Private ciType As ConfidenceLevelType = ConfidenceLevelType.GetInstance(True)
    ' This keeps track of Number of Summary stats and description stats
    Private NumSumStats As Integer, NumStats As Integer = 3
    Private NumDescRows, NumDescHeaderCols As Integer
    Private NumHeaderCols As Integer
    ' After a steady state is selected, then for each row we have for factors if there
    ' is a header on values of one run we need to see if it will go on multiple rows
    ' if and using the column for values if it is used.  Also we want to create a color
    ' map that allows you to color rows with different van values.
    Private DoingFactorVal As Boolean = False
    ' This matrix holds the Explicit Title for the data it is in the first column
    ' Has all the titles in Color and FVal Matrix
    Private DescTitle(,) As String = Nothing
    ''' <summary>
    ''' A level of 0 or less switches the table to a single Average row per response.
    ''' </summary>
    Public CurCILevel As Double = 0.9


#End Region
#Region "AutoStat Interface"

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Unlike the parameterless constructor, this one sizes the table at once, so ThisOutput must
    ''' not be Nothing.
    ''' </summary>
    Public Sub New(ByVal _Output As SummaryStatsOutput)
        ThisOutput = _Output
        init()
    End Sub


    Public Function GetDisplayedObject() As Object
        Return ThisAnalysis
    End Function


    Public Sub Display(ByVal aAnalysis As Analysis)

        ThisAnalysis = aAnalysis
        ThisOutput = aAnalysis.GetSummaryStatsOutput

        ' When the analysis has no summary output, init is skipped and the sizes are cleared so
        ' only the name and label columns remain.
        If (Not ThisOutput Is Nothing) Then
            init()
            ' if there are no responses display a nice message
            If ResponseContainer.AllResponses.Count = 0 Then
                ASEnvironment.Msg("There are no responses defined, so this " + _
                      "output cannot display anything." + vbCrLf + _
                      "A response can be defined by selecting the New Response button.", _
                      MsgBoxStyle.Information, "Notice")
            End If
        Else
            NumSumStats = 0
            NumDescRows = 0
            NumDescHeaderCols = 0
            NumHeaderCols = 2
        End If

    End Sub


    Public Sub SetOptions(ByVal _Args As List(Of Double))
        If Not _Args Is Nothing AndAlso _Args.Count > 1 Then
            ASConst.Messages.RaiseOnError("Only the Confidence level can be set for " + GetShortDesc() + "  outputs.", ASConst.MsgType.eERROR)
        End If
        Dim dv As DoubleValue
        Dim ConfidenceLevel As Double
        Try
            ConfidenceLevel = _Args(0)
        Catch e As Exception
            ASConst.Messages.RaiseOnError("No Confidence level was given", ASConst.MsgType.eERROR)
            Return
        End Try
        ' The accepted range is [0, 1): 0 is allowed, 1 is not. A level refused here leaves the
        ' current one in place.
        If ConfidenceLevel < 0 OrElse ConfidenceLevel >= 1 Then
            ASConst.Messages.RaiseOnError("The Confidence level must be between 0 and 1", ASConst.MsgType.eERROR)
            Return
        End If

        dv = New DoubleValue(ciType, ConfidenceLevel)
        CurCILevel = ConfidenceLevel

    End Sub

    Public Shared Function GetShortDesc() As String
        Return "Confidence Intervals"
    End Function


    Public Shared Function GetLongDesc() As String
        Return "Display confidence intervals in a table"
    End Function

    Protected Function GetHelpTag() As String
        Return "CIT_HelpTag"
    End Function

#End Region
#Region "Private Functions"

    ''' <summary>
    ''' Rebuilds all sizes from the output. Any call on an instance made by the parameterless
    ''' constructor needs ThisOutput set first.
    ''' </summary>
    Private Sub init()
        NumSumStats = ThisOutput.GetNumStats
        NumDescRows = ThisOutput.GetNumDescCols
        NumDescHeaderCols = ThisOutput.GetNumDescHeaderRows
        ' At least two header columns are kept because columns 0 and 1 always hold the response
        ' name and the statistic label.
        If (NumDescHeaderCols > 2) Then
            NumHeaderCols = NumDescHeaderCols
        Else
            NumHeaderCols = 2
        End If
        ' VB bounds are upper bounds, so this array has one extra row and one extra column beyond
        ' the counts.
        DescTitle = New String(NumDescRows, NumHeaderCols) {}


        Dim i, j As Integer
        ' Make local copy of Titles so we have correct mapping of rows to VanVals and column to FVal
        ' in the DescTitle matrix
        For j = 0 To NumDescHeaderCols - 1
            For i = 0 To NumDescRows - 1
                ' The output indexes headers as (column, row); DescTitle keeps them as (row,
                ' column).
                DescTitle(i, j) = ThisOutput.GetDescriptionHeader(j, i)
            Next
        Next


    End Sub

#End Region
#Region "AutoStat Interface Functions"


    Public Sub UpdateCI(ByVal _CIValue As Double)
        CurCILevel = _CIValue
    End Sub


    ''' <summary>
    ''' Example: 2 header columns and 4 summary statistics give 6 columns.
    ''' </summary>
    Public Function GetColumnCount() As Integer
        ' cols = num desc cols + num sum stat cols + extra col for if factor value has headers
        Return NumSumStats + NumHeaderCols
    End Function

    ''' <summary>
    ''' Rows are the description rows, one blank separator row, then the rows for each response.
    ''' Example: 2 description rows, 3 responses and level 0.9 give 2 + 1 + 3 * 3 = 12 rows.
    ''' </summary>
    Public Function GetRowCount() As Integer
        If CurCILevel > 0 Then
            Return NumDescRows + 1 + ResponseContainer.AllResponses.Count * NumStats
        Else
            Return NumDescRows + 1 + ResponseContainer.AllResponses.Count
        End If
    End Function


    Public Function GetValueAt(ByVal row As Integer, ByVal col As Integer) As Object

        If row < NumDescRows Then
            Return GetDescription(row, col)
        ElseIf row = NumDescRows Then
            Return ""
        End If
        Dim DisplayCI As Boolean
        Dim CurResponse As Response
        Dim ResponseIndex As Integer 'Current index of response or channel
        Dim StatIndex As Integer    ' Current index of the statistic we want to get
        If (CurCILevel > 0) Then
            ' Example with 2 description rows: row 7 gives response (7 - 3) \ 3 = 1 and statistic
            ' (7 - 3) Mod 3 = 1, the high row of the second response.
            ResponseIndex = CInt(Math.Floor((row - NumDescRows - 1) / NumStats))
            StatIndex = (row - (NumDescRows + 1)) Mod NumStats
        Else
            ResponseIndex = row - NumDescRows - 1
            StatIndex = 0
        End If
        CurResponse = ResponseContainer.AllResponses.Item(ResponseIndex)

        ' Responses that cannot give confidence intervals show Min and Max in the same two rows
        ' instead.
        DisplayCI = CurResponse.CanDoConfidenceIntervals
        If col = 0 Then
            If StatIndex = 0 Then
                Return CurResponse.Name
            Else
                ' Only the first row of a response shows its name, as a multirow header
                Return String.Empty
            End If
        ElseIf col = 1 Then
            Select Case StatIndex
                Case 0
                    If (CurCILevel > 0) Then
                        If DisplayCI Then
                            Return "CI Low"
                        Else
                            Return "Min"
                        End If
                    Else
                        Return "Average"
                    End If
                Case 1
                    If DisplayCI Then
                        Return "CI High"
                    Else
                        Return "Max"
                    End If
                Case 2
                    Return "# of Runs"
                Case Else
                    ASConst.Messages.RaiseOnError("Not supported " + CStr(StatIndex), ASConst.MsgType.eERROR)
            End Select

        End If
        ' Now the two Desc stat columns have been taken care of
        ' adjust col by the extra columns
        If col < NumHeaderCols Then Return String.Empty
        col = col - NumHeaderCols

        Dim st As SummaryStatistics
        st = ThisOutput.GetStats(col, CurResponse)


        ' With more than one sample, the low row is the average minus the half-width, or the
        ' minimum, and the high row is the average plus the half-width, or the maximum.
        If Not st Is Nothing AndAlso st.NumberOfSamples > 1 Then
            Dim value As Double = Double.NaN

            Select Case StatIndex
                Case 0
                    If CurCILevel > 0 Then
                        If DisplayCI Then
                            value = st.Average - st.GetHalfWidth(CurCILevel)
                        Else
                            value = st.Minimum
                        End If
                    Else
                        value = st.Average
                    End If

                Case 1
                    If DisplayCI Then
                        value = st.Average + st.GetHalfWidth(CurCILevel)
                    Else
                        value = st.Maximum
                    End If

                Case 2
                    value = st.NumberOfSamples

                Case Else
                    ASConst.Messages.RaiseOnError("Not supported " + CStr(StatIndex), ASConst.MsgType.eERROR)

            End Select
            ' Double.MaxValue marks a cell that is shown as empty.
            If (value <> Double.MaxValue) Then
                Return value
            Else
                Return String.Empty
            End If

        ElseIf Not st Is Nothing AndAlso st.NumberOfSamples = 1 Then
            ' Replication Deletion
            Dim value As Double = Double.NaN

            Select Case StatIndex
                Case 0
                    value = st.Average
                Case 1
                    value = Double.MaxValue
                Case 2
                    value = 1
                Case Else
                    ASConst.Messages.RaiseOnError("Not supported " + CStr(StatIndex), ASConst.MsgType.eERROR)
            End Select
            If (value <> Double.MaxValue) Then
                Return value
            Else
                Return String.Empty
            End If
        ElseIf row = NumDescRows Then
            Return "No runs have been made."

        Else
            Return String.Empty
        End If
    End Function


    ''' <summary>
    ''' Columns below NumDescHeaderCols come from the cached titles, the rest of the header columns
    ''' are blank padding, and later columns are read from the output with the header columns
    ''' subtracted.
    ''' </summary>
    Public Function GetDescription(ByVal row As Integer, ByVal col As Integer) As String


        If (col < NumDescHeaderCols) Then
            Return DescTitle(row, col)
        ElseIf (col < NumHeaderCols) Then
            Return String.Empty
        Else
            Return ThisOutput.GetDescription(col - NumHeaderCols, row)
        End If


    End Function
    ' Called when either the number of factors, response, or stat options changes
    Public Sub EverythingChanged()


        ' Rebuilds sizes and titles from the current output, so ThisOutput must be set.
        init()
    End Sub


#End Region

End Class
