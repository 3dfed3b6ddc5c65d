' Describes the type of a single data-file cell. Its kind is held as a string: "Integer", "Real",
' or anything else, which is handled as plain text. StringToValue creates cell values, and Add,
' Subtract and Compare combine them by reading the stored strings through DataFileCellValue's
' ValueAsInteger or ValueAsDouble, then wrapping each result in a new DataFileCellValue string.
' Only the numeric kinds are addable, and that is what lets a CompositeType built from such cells
' be addable.
Imports System.Xml

Public Class DataFileCellType
    Inherits ASType

    ''' <summary>
    ''' Kind of the cell, compared as an exact case-sensitive string, so "integer" falls into the
    ''' text branch; defaults to "String".
    ''' </summary>
    Dim m_CellDataType As String = "String"

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(theCellDataType As String)
        m_CellDataType = theCellDataType
    End Sub
    ''' <summary>
    ''' All state is the CellDataType property, so reading and writing both go through the shared
    ''' property helpers.
    ''' </summary>
    Public Overrides Function ReadXML(aNode As XmlNode) As Boolean
        Return (ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode))
    End Function
    Public Overrides Function WriteXML(OutFile As System.Xml.XmlTextWriter) As Boolean
        Return (ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, True))
    End Function
    ''' <summary>
    ''' Adds only when this type and both operands' types share the same numeric kind. Mixed kinds,
    ''' text cells, arguments that are not cells, or cells without a DataFileCellType give Nothing.
    ''' For example, Integer cells "2" and "3" give a new cell "5" whose type is this instance.
    ''' Exceptions such as Integer overflow are reported and also give Nothing.
    ''' </summary>
    Public Overrides Function Add(Val1 As AutoStat.ASValue, Val2 As AutoStat.ASValue) As AutoStat.ASValue
        Try
            Dim C1 As DataFileCellValue = TryCast(Val1, DataFileCellValue)
            Dim C2 As DataFileCellValue = TryCast(Val2, DataFileCellValue)
            If (Not IsNothing(C1)) AndAlso (Not IsNothing(C2)) Then
                Dim T1 As DataFileCellType = TryCast(C1.Type, DataFileCellType)
                Dim T2 As DataFileCellType = TryCast(C2.Type, DataFileCellType)
                If (Not IsNothing(T1)) AndAlso (Not IsNothing(T2)) Then
                    If (m_CellDataType = "Integer") AndAlso (T1.CellDataType = "Integer") AndAlso (T2.CellDataType = "Integer") Then
                        Dim Val As Integer = C1.ValueAsInteger + C2.ValueAsInteger
                        Return (New DataFileCellValue(Me, Val.ToString))
                    ElseIf (m_CellDataType = "Real") AndAlso (T1.CellDataType = "Real") AndAlso (T2.CellDataType = "Real") Then
                        Dim Val As Double = C1.ValueAsDouble + C2.ValueAsDouble
                        ' Double.ToString uses the current culture, so the stored text can contain
                        ' a comma as the decimal separator.
                        Return (New DataFileCellValue(Me, Val.ToString))
                    Else
                        Return Nothing
                    End If
                End If
            End If
        Catch e As Exception
            ASConst.Messages.RaiseOnError_Exception(e, True, ASConst.MsgType.eERROR)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Integer kinds compare numerically, Real kinds compare with an absolute tolerance, and any
    ''' other combination compares the raw text ignoring case. Arguments that are not cells, cells
    ''' without a type, and exceptions all fall through to 1, so such pairs rank the first above the
    ''' second.
    ''' </summary>
    Public Overrides Function Compare(Val1 As AutoStat.ASValue, Val2 As AutoStat.ASValue) As Integer
        Try
            Dim C1 As DataFileCellValue = TryCast(Val1, DataFileCellValue)
            Dim C2 As DataFileCellValue = TryCast(Val2, DataFileCellValue)
            If (Not IsNothing(C1)) AndAlso (Not IsNothing(C2)) Then
                Dim T1 As DataFileCellType = TryCast(C1.Type, DataFileCellType)
                Dim T2 As DataFileCellType = TryCast(C2.Type, DataFileCellType)
                If (Not IsNothing(T1)) AndAlso (Not IsNothing(T2)) Then
                    If (m_CellDataType = "Integer") AndAlso (T1.CellDataType = "Integer") AndAlso (T2.CellDataType = "Integer") Then
                        ' Returns the result of CompareTo, so callers may rely only on its
                        ' sign.
                        Return (C1.ValueAsInteger.CompareTo(C2.ValueAsInteger))
                    ElseIf (m_CellDataType = "Real") AndAlso (T1.CellDataType = "Real") AndAlso (T2.CellDataType = "Real") Then
                        Dim V1 As Double = C1.ValueAsDouble
                        Dim V2 As Double = C2.ValueAsDouble
                        ' Differences under 1E-14 count as equal, so 0.1 + 0.2 against 0.3, which
                        ' differ by about 5.6E-17, return 0. The tolerance is absolute, so it has
                        ' no effect at large magnitudes.
                        If (V1 = V2) OrElse (Math.Abs(V1 - V2) < 1E-14) Then
                            Return (0)
                        ElseIf (V1 < V2) Then
                            Return (-1)
                        Else
                            Return (1)
                        End If
                    Else
                        ' Also used when the kinds differ, so an Integer cell compared with a Real
                        ' cell is compared as text, and "10" ranks below "9".
                        Return (String.Compare(C1.Value, C2.Value, True))
                    End If
                End If
            End If
        Catch e As Exception
            ASConst.Messages.RaiseOnError_Exception(e, True, ASConst.MsgType.eERROR)
        End Try
        Return (1)
    End Function
    Public Overrides Function GetValueType() As System.Type
        Return (GetType(DataFileCellValue))
    End Function

    ''' <summary>
    ''' Integer and Real cells are addable; any other kind is not.
    ''' </summary>
    Public Overrides ReadOnly Property IsAddable() As Boolean
        Get
            Try
                If (m_CellDataType = "Integer") OrElse (m_CellDataType = "Real") Then
                    Return (True)
                End If
                Return (False)
            Catch e As Exception
                ASConst.Messages.RaiseOnError_Exception(e, True, ASConst.MsgType.eERROR)
            End Try
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Accepts every value; parsing and defaults are handled in StringToValue.
    ''' </summary>
    Public Overrides Function IsValidValue(Val As AutoStat.ASValue, Optional WarnIfFalse As Boolean = False) As Boolean
        Return (True)
    End Function
    ''' <summary>
    ''' Integer and Real kinds accept text that IsNumeric recognises and store it after converting
    ''' it back to a string. Unparsable input shows a warning if asked, then falls through to a
    ''' default of "0" or "0.0". Text kinds store the input unchanged.
    ''' </summary>
    Public Overrides Function StringToValue(Val As String, Optional WarnIfCantCreate As Boolean = False) As AutoStat.ASValue
        Try
            If (m_CellDataType = "Integer") Then
                If (IsNumeric(Val)) Then
                    ' CInt rounds to the nearest integer with halves going to even, so "3.7"
                    ' becomes "4" and "2.5" becomes "2"; values outside the Integer range throw
                    ' and end in the default.
                    Return (New DataFileCellValue(Me, CInt(Val).ToString))
                ElseIf (WarnIfCantCreate) Then
                    ASEnvironment.Msg("The value must be an integer.", MsgBoxStyle.Exclamation, "Invalid Value")
                End If
            ElseIf (m_CellDataType = "Real") Then
                If (IsNumeric(Val)) Then
                    Return (New DataFileCellValue(Me, CDbl(Val).ToString))
                ElseIf (WarnIfCantCreate) Then
                    ASEnvironment.Msg("The value must be a number.", MsgBoxStyle.Exclamation, "Invalid Value")
                End If
            Else
                Return (New DataFileCellValue(Me, Val))
            End If
        Catch e As Exception
            ASConst.Messages.RaiseOnError_Exception(e, True, ASConst.MsgType.eERROR)
        End Try
        ' Reached after a failed parse or an exception; numeric kinds get zero instead of Nothing,
        ' so callers always receive a value.
        If (m_CellDataType = "Integer") Then
            Return (New DataFileCellValue(Me, "0"))
        ElseIf (m_CellDataType = "Real") Then
            Return (New DataFileCellValue(Me, "0.0"))
        Else
            Return (New DataFileCellValue(Me, Val))
        End If
    End Function
    ''' <summary>
    ''' Works like Add but subtracts, with the same kind rules and the same cases that return
    ''' Nothing.
    ''' </summary>
    Public Overrides Function Subtract(Val1 As AutoStat.ASValue, Val2 As AutoStat.ASValue) As AutoStat.ASValue
        Try
            Dim C1 As DataFileCellValue = TryCast(Val1, DataFileCellValue)
            Dim C2 As DataFileCellValue = TryCast(Val2, DataFileCellValue)
            If (Not IsNothing(C1)) AndAlso (Not IsNothing(C2)) Then
                Dim T1 As DataFileCellType = TryCast(C1.Type, DataFileCellType)
                Dim T2 As DataFileCellType = TryCast(C2.Type, DataFileCellType)
                If (Not IsNothing(T1)) AndAlso (Not IsNothing(T2)) Then
                    If (m_CellDataType = "Integer") AndAlso (T1.CellDataType = "Integer") AndAlso (T2.CellDataType = "Integer") Then
                        Dim Val As Integer = C1.ValueAsInteger - C2.ValueAsInteger
                        Return (New DataFileCellValue(Me, Val.ToString))
                    ElseIf (m_CellDataType = "Real") AndAlso (T1.CellDataType = "Real") AndAlso (T2.CellDataType = "Real") Then
                        Dim Val As Double = C1.ValueAsDouble - C2.ValueAsDouble
                        Return (New DataFileCellValue(Me, Val.ToString))
                    Else
                        Return Nothing
                    End If
                End If
            End If
        Catch e As Exception
            ASConst.Messages.RaiseOnError_Exception(e, True, ASConst.MsgType.eERROR)
        End Try
        Return (Nothing)
    End Function
    ''' <summary>
    ''' Type validity does not depend on CellDataType; every kind is accepted.
    ''' </summary>
    Public Overrides Function Valid() As Boolean
        Return (True)
    End Function
    ''' <summary>
    ''' Holds no references to release.
    ''' </summary>
    Public Overrides Sub ClearAllRefs()
    End Sub

    ''' <summary>
    ''' Changing the kind after values exist changes how those values combine, because Add, Subtract
    ''' and Compare check this instance's kind together with each operand's type.
    ''' </summary>
    Public Property CellDataType() As String
        Get
            Return (m_CellDataType)
        End Get
        Set(ByVal Val As String)
            m_CellDataType = Val
        End Set
    End Property
End Class
