Option Strict On

Imports System.IO
Imports Dalrinor.ZalvaNexAP.Collections

Namespace Dalrinor.ZalvaNexAP.Common
''' <summary>
''' One snap period: Length units of Unit, repeated SnapCount times. The defaults of 7 days and 1
''' snap match those used by APSnapDefFile.ReadLine.
''' </summary>
Public Class APSnapDef

#Region " Fields "
    Private itsLength As Double
    Private itsUnit As DateTimeIncrement
    Private itsSnapCount As Double
#End Region ' Fields

#Region " Constructors "
    Public Sub New()
        Me.New(7, DateTimeIncrement.DAY, 1)
    End Sub

    Public Sub New(ByVal length As Double, ByVal unit As DateTimeIncrement, ByVal snapCount As Double)
        itsLength = length
        itsUnit = unit
        itsSnapCount = snapCount
    End Sub
#End Region ' Constructors

#Region " Public interface methods "
    ' ********************* Start of public interface ****************************

    Public Property Length() As Double
        Get
            Return itsLength
        End Get
        Set(ByVal Value As Double)
            itsLength = Value
        End Set
    End Property

    Public Property Unit() As DateTimeIncrement
        Get
            Return itsUnit
        End Get
        Set(ByVal Value As DateTimeIncrement)
            itsUnit = Value
        End Set
    End Property

    Public Property SnapCount() As Double
        Get
            Return itsSnapCount
        End Get
        Set(ByVal Value As Double)
            itsSnapCount = Value
        End Set
    End Property

    ''' <summary>
    ''' Result is in days. Length is scaled by the unit's ticks over TicksPerDay, so a 12-hour unit
    ''' with length 4 gives 2, and with SnapCount 3 gives 6.
    ''' </summary>
    Public ReadOnly Property TotalLength(Optional ByVal includeSnapCount As Boolean = True) As Double
        Get
            ' Compute the product of the length and the magnitude (which is a factor of ticks)
            Dim length As Double = itsLength * (itsUnit.Ticks / System.TimeSpan.TicksPerDay)
            If includeSnapCount Then Return length * itsSnapCount
            Return length
        End Get
    End Property

    ' ********************* End of public interface ****************************
#End Region ' Public interface methods

End Class


Public Class APSnapDefFile
    Inherits ModelDataFile

#Region " Fields "
    Private itsSnapDefinitions As New APSnapDefCollection()
    Private itsBackedupDefinitions As ArrayList
#End Region ' Fields

#Region " Constructors "
    Public Sub New(ByVal theModel As APModel)
        Me.New(theModel, "runcntrl.def", "~"c, True)
    End Sub

    Public Sub New(ByVal theModel As APModel, ByVal fileName As String, _
            Optional ByVal commentChar As Char = "~"c, _
            Optional ByVal autoRead As Boolean = True)
        ' Space and tab are both delimiters, so columns may be separated by either.
        MyBase.New(theModel, fileName, New Char() {" "c, ControlChars.Tab}, commentChar, autoRead)

        myFileType = "SNAPDEF_FILE"

    End Sub
#End Region ' Constructors

#Region " Public interface methods "
    ' ********************* Start of public interface ****************************

    Public ReadOnly Property SnapDefinitions() As APSnapDefCollection
        Get
            RefreshIfApplicable()
            Return itsSnapDefinitions
        End Get
    End Property

    Public ReadOnly Property TotalLength() As Double
        Get
            RefreshIfApplicable()
            Return itsSnapDefinitions.TotalLength
        End Get
    End Property

    ' ********************* End of public interface ****************************
#End Region ' Public interface methods

#Region " Protected overrides "
    Public Overrides ReadOnly Property HasData() As Boolean
        Get
            ' True only once at least one CONTROL line has been read.
            Return itsSnapDefinitions.Count > 0
        End Get
    End Property

    Public Overrides ReadOnly Property UsesHeader() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property SyncRoot() As Object
        Get
            ' Callers that lock SyncRoot lock the definitions collection itself, so they must lock
            ' this same object.
            Return itsSnapDefinitions
        End Get
    End Property

    Public Overrides Sub Clear()
        itsSnapDefinitions.Clear()
    End Sub

    Protected Overrides Sub ReadLine(ByVal rowIndex As Integer, ByVal fields() As String)

        ' For column 2 in the file line, place the length of the snap period.
        Dim length As Double = 7

        ' For column 3, place a datetime incrementer, which specifies the magnitude of the length.
        Dim unit As DateTimeIncrement = DateTimeIncrement.DAY

        ' For column 6, place the number of discrete snaps in the snap period.
        Dim snapCount As Double = 1

        ' Only lines whose first field is CONTROL add a definition. A CONTROL line with two or
        ' three fields still adds one with all defaults.
        If fields.Length > 1 AndAlso fields(0) = "CONTROL" Then

            ' Add the new snap definition of the snap period, snap length,
            ' and number of snaps to include through the portion of time
            ' the length represents.
            ' The snap length counts from the start of the table.
            If fields.Length >= 4 Then
                ' If fields(2) fails to parse, the unit lookup is skipped and both defaults
                ' remain. Double.Parse follows the current culture's number format.
                Try
                    length = Double.Parse(fields(2))
                    unit = DateTimeIncrement.FindType(fields(3), NameType.Abbreviated)
                    ' The abbreviated unit name is tried first, then the long name.
                    If unit Is Nothing Then unit = DateTimeIncrement.FindType(fields(3), NameType.LongName)
                Catch ex As System.Exception
                End Try

                ' By June of 2003, a time unit of 0 was being written in an unspecified
                ' case, and a time unit of 9 was being given as a TimeUnit value.  I 
                ' could not figure out which, but I know I have seen both corresponding
                ' to a MonthUnit.
                If unit Is Nothing OrElse Not unit.IsTimeIncrementer Then unit = DateTimeIncrement.DAY

            End If

            If fields.Length >= 6 Then
                Try
                    ' An unparseable count leaves the default of 1.
                    snapCount = Double.Parse(fields(5))
                Catch ex As System.Exception
                End Try

            End If

            itsSnapDefinitions.Add(New APSnapDef( _
                length, _
                unit, _
                snapCount _
            ))

        End If

    End Sub

#End Region ' Protected overrides

End Class
End Namespace
