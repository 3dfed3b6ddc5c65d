Namespace Dalrinor.ZalvaNexAP.Common
''' <summary>
''' Route file: each getter lists the values of one column of the route data.
''' </summary>
Public Class APRouteFile
    Inherits APDataFile

#Region " Fields enumeration "
    Public Enum Fields
        ' Fields in ROUTE_FILES data file (can be selected/deselected by the user).
        ' A data file may have a (super-)subset of the entire data file type complex
        ROUTE = 0
        SUBSET = 1
        ''' <summary>
        ''' Brackets are needed because Set is a Visual Basic keyword; Enum.GetNames still yields
        ''' "SET" as the field name.
        ''' </summary>
        [SET] = 2
        SUPERSET = 3
    End Enum
#End Region ' Fields enumeration

#Region " Public interface"
    Public Sub New(ByVal theModel As APModel)
        Me.New(theModel, "route.txt", ControlChars.Tab, "~"c, True)
    End Sub

    Public Sub New(ByVal theModel As APModel, ByVal fileName As String, _
            Optional ByVal delimiter As Char = ControlChars.Tab, Optional ByVal commentChar As Char = "~"c, _
            Optional ByVal autoRead As Boolean = True)
        ' Wraps the single delimiter in an array so that all overloads go through one constructor.
        Me.New(theModel, fileName, New Char() {delimiter}, commentChar, autoRead)
    End Sub

    Public Sub New(ByVal theModel As APModel, ByVal fileName As String, _
            ByVal delimiters() As Char, _
            Optional ByVal commentChar As Char = "~"c, _
            Optional ByVal autoRead As Boolean = True)
        ' Enum.GetNames returns names ordered by value, so each enum value is the index of its
        ' field name. Keep the members numbered 0..n-1 without gaps, or the getters will read the
        ' wrong columns.
        MyBase.New(theModel, fileName, System.Enum.GetNames(GetType(Fields)), delimiters, commentChar, autoRead)

        ' Assigned after MyBase.New because a Visual Basic constructor must call the base
        ' constructor first.
        myFileType = "ROUTE_FILES"

    End Sub

    Public Function GetRoutes() As System.Collections.IEnumerator

        Return Me.GetEnumerator(CInt(Fields.ROUTE), True, Nothing)

    End Function

    Public Function GetSets() As System.Collections.IEnumerator

        Return Me.GetEnumerator(CInt(Fields.SET), True, Nothing)

    End Function

    Public Function GetSubsets() As System.Collections.IEnumerator

        Return Me.GetEnumerator(CInt(Fields.SUBSET), True, Nothing)

    End Function

    Public Function GetSupersets() As System.Collections.IEnumerator

        Return Me.GetEnumerator(CInt(Fields.SUPERSET), True, Nothing)

    End Function

#End Region ' Public interface

End Class

''' <summary>
''' Start file: lists orders and lot starts. Lot start names are built from other columns when none
''' is given.
''' </summary>
Public Class APStartFile
    Inherits APDataFile

#Region " Fields enumeration "
    Public Enum Fields
        ' Fields in STARTS data file (can be selected/deselected by the user).
        ' A data file may have a (super-)subset of the entire data file type complex
        ORDER = 0
        PART = 1
        START = 2
        STARTNAME = 3
        PERIOD = 4
    End Enum
#End Region ' Fields enumeration


#Region " Public interface"
    Public Sub New(ByVal theModel As APModel)
        Me.New(theModel, "start.txt", ControlChars.Tab, "~"c, True)
    End Sub

    Public Sub New(ByVal theModel As APModel, ByVal fileName As String, _
            Optional ByVal delimiter As Char = ControlChars.Tab, Optional ByVal commentChar As Char = "~"c, _
            Optional ByVal autoRead As Boolean = True)
        Me.New(theModel, fileName, New Char() {delimiter}, commentChar, autoRead)
    End Sub

    Public Sub New(ByVal theModel As APModel, ByVal fileName As String, _
            ByVal delimiters() As Char, _
            Optional ByVal commentChar As Char = "~"c, _
            Optional ByVal autoRead As Boolean = True)
        MyBase.New(theModel, fileName, System.Enum.GetNames(GetType(Fields)), delimiters, commentChar, autoRead)

        myFileType = "START_FILES"

    End Sub

    Public Function GetOrders() As System.Collections.IEnumerator

        ' If no field value has been specified for the ORDER index, then the
        ' field may contain no value.  Therefore, set the value of the 
        ' ORDER column to DEFAULT_ORDER, which is the value that AP uses for
        ' lots without an explicitly stated order.
        If Me.HasValue(CInt(Fields.ORDER), 0) = False Then
            ' This literal must stay equal to APOrderFile.DEFAULT_ORDER so that orders without a
            ' value match across the start and order files.
            Me.SetValue(CInt(Fields.ORDER), "DEFAULT_ORDER")
        End If

        Return Me.GetEnumerator(CInt(Fields.ORDER), True, Nothing)

    End Function

    Public Function GetLotStarts() As System.Collections.IEnumerator

        ' Unlike the other getters, this one passes False and a helper. The helper skips rows that
        ' cannot be named and builds the name it returns for each row.
        Return Me.GetEnumerator(CInt(Fields.START), False, New LotStartEnumeratorHelper())

    End Function

    Private Class LotStartEnumeratorHelper
        Inherits APDataFile.EnumeratorHelper

#Region " Public interface "

        ''' <summary>
        ''' A row is skipped only when STARTNAME is empty and PART or PERIOD is also empty. This
        ''' must stay in step with GetCurrent, which returns an empty name in exactly that case.
        ''' </summary>
        Public Overrides Function ValidMoveNext() As Boolean

            ' If the lot name is empty, or the start cannot be created...
            Dim partName As String = CStr(Me.CellValue(Fields.PART))
            Dim startNum As String = CStr(Me.CellValue(Fields.PERIOD))

            Dim startName As String = CStr(Me.CellValue(Fields.STARTNAME))
            If IsNothing(startName) OrElse startName.Length <= 0 Then
                If IsNothing(partName) OrElse partName.Length <= 0 OrElse IsNothing(startNum) OrElse startNum.Length <= 0 Then Return False
            End If

            Return True

        End Function

        ''' <summary>
        ''' The value argument is not read; the name comes from the current row's fields.
        ''' </summary>
        Public Overrides Function GetCurrent(ByVal value As Object) As Object

            ' Start with an empty string.
            Dim startName As String = String.Empty

            Dim partName As String = CStr(Me.CellValue(Fields.PART))
            Dim startNum As String = CStr(Me.CellValue(Fields.PERIOD))

            ' If we were given a start name explicitly
            Dim startNameFromInput As String = CStr(Me.CellValue(Fields.STARTNAME))
            ' A non-empty STARTNAME always wins. Otherwise the name is L_{PART}_{PERIOD}; for
            ' example, part "P1" with period "3" gives "L_P1_3".
            If Not IsNothing(startNameFromInput) AndAlso startNameFromInput.Length > 0 Then
                startName = startNameFromInput

            Else
                ' If we need to generate a name
                If Not IsNothing(partName) AndAlso partName.Length > 0 AndAlso _
                        Not IsNothing(startNum) AndAlso startNum.Length > 0 Then

                    ' If not provided, create a start name from the part and order numbers
                    startName = String.Format("L_{0}_{1}", partName, startNum)

                End If
            End If

            Return APDataFile.ExpandValueCount(startName)
        End Function

#End Region ' Public interface

    End Class

#End Region ' Public interface

End Class

''' <summary>
''' Part file: lists parts, part families, part groups and route files.
''' </summary>
Public Class APPartFile
    Inherits APDataFile

#Region " Fields enumeration "
    Public Enum Fields
        ' Fields in PRODUCT_FILES data file (can be selected/deselected by the user).
        ' A data file may have a (super-)subset of the entire data file type complex
        PART = 0
        PARTFAM = 1
        PARTGRP = 2
        ROUTEFILE = 3
    End Enum
#End Region ' Fields enumeration

#Region " Constants "
    ''' <summary>
    ''' Used when the PARTFAM column has no value, so callers can compare against the same default.
    ''' </summary>
    Public Const DEFAULT_PARTFAM As String = "DEFAULT_PARTFAM"
#End Region ' Constants

#Region " Public interface"
    Public Sub New(ByVal theModel As APModel)
        Me.New(theModel, "part.txt", ControlChars.Tab, "~"c, True)
    End Sub

    Public Sub New(ByVal theModel As APModel, ByVal fileName As String, _
            Optional ByVal delimiter As Char = ControlChars.Tab, Optional ByVal commentChar As Char = "~"c, _
            Optional ByVal autoRead As Boolean = True)
        Me.New(theModel, fileName, New Char() {delimiter}, commentChar, autoRead)
    End Sub

    Public Sub New(ByVal theModel As APModel, ByVal fileName As String, _
            ByVal delimiters() As Char, _
            Optional ByVal commentChar As Char = "~"c, _
            Optional ByVal autoRead As Boolean = True)
        MyBase.New(theModel, fileName, System.Enum.GetNames(GetType(Fields)), delimiters, commentChar, autoRead)

        myFileType = "PRODUCT_FILES"

    End Sub

    Public Function GetParts() As System.Collections.IEnumerator

        Return Me.GetEnumerator(CInt(Fields.PART), True, Nothing)

    End Function

    Public Function GetPartFamilies() As System.Collections.IEnumerator

        ' If no field value has been specified for the PARTFAM index, then the
        ' field may contain no value.  Therefore, set the value of the 
        ' PARTFAM column to DEFAULT_PARTFAM, which is the value that AP uses for
        ' parts without an explicitly stated order.
        If Me.HasValue(CInt(Fields.PARTFAM), 0) = False Then
            Me.SetValue(CInt(Fields.PARTFAM), DEFAULT_PARTFAM)
        End If

        Return Me.GetEnumerator(CInt(Fields.PARTFAM), True, Nothing)

    End Function

    Public Function GetPartGroups() As System.Collections.IEnumerator

        Return Me.GetEnumerator(CInt(Fields.PARTGRP), True, Nothing)

    End Function

    Public Function GetRouteFiles() As System.Collections.IEnumerator

        Return Me.GetEnumerator(CInt(Fields.ROUTEFILE), True, Nothing)

    End Function

#End Region ' Public interface

End Class

''' <summary>
''' Order file: lists orders and lots, with lots optionally expanded by the RPT# column.
''' </summary>
Public Class APOrderFile
    Inherits APDataFile

#Region " Fields enumeration "
    Public Enum Fields
        ' Fields in ORDER_FILES data file (can be selected/deselected by the user).
        ' A data file may have a (super-)subset of the entire data file type complex
        LOT = 0
        [ORDER] = 1
        [RPT_NUM] = 2
    End Enum
#End Region ' Fields enumeration

#Region " Constants "
    Public Const DEFAULT_ORDER As String = "DEFAULT_ORDER"
#End Region ' Constants

#Region " Private interface "
    ''' <summary>
    ''' The file's header calls this column "RPT#", but '#' cannot appear in an enum member name, so
    ''' that one name is replaced. The replacement is indexed by enum value, which relies on
    ''' GetNames ordering names by value.
    ''' </summary>
    Private Shared Function GetFieldNames() As String()
        Dim result As String() = System.Enum.GetNames(GetType(Fields))
        result(CInt(Fields.RPT_NUM)) = "RPT#"
        Return result
    End Function
#End Region ' Private interface

#Region " Public interface"
    Public Sub New(ByVal theModel As APModel)
        Me.New(theModel, "order.txt", ControlChars.Tab, "~"c, True)
    End Sub

    Public Sub New(ByVal theModel As APModel, ByVal fileName As String, _
            Optional ByVal delimiter As Char = ControlChars.Tab, Optional ByVal commentChar As Char = "~"c, _
            Optional ByVal autoRead As Boolean = True)
        Me.New(theModel, fileName, New Char() {delimiter}, commentChar, autoRead)
    End Sub

    Public Sub New(ByVal theModel As APModel, ByVal fileName As String, _
            ByVal delimiters() As Char, _
            Optional ByVal commentChar As Char = "~"c, _
            Optional ByVal autoRead As Boolean = True)
        ' Uses GetFieldNames instead of the raw enum names so that the RPT# column is recognised.
        MyBase.New(theModel, fileName, GetFieldNames(), delimiters, commentChar, autoRead)

        myFileType = "ORDER_FILES"

    End Sub

    Public Function GetOrders() As System.Collections.IEnumerator

        ' If no field value has been specified for the order index, then the
        ' field may contain no value.  Therefore, set the value of the 
        ' ORDER column to DEFAULT_ORDER, which is the value that AP uses for
        ' lots without an explicitly stated order.
        If Me.HasValue(CInt(Fields.ORDER), 0) = False Then
            Me.SetValue(CInt(Fields.ORDER), DEFAULT_ORDER)
        End If

        Return Me.GetEnumerator(CInt(Fields.ORDER), True, Nothing)

    End Function

    Public Function GetLots(Optional ByVal expand As Boolean = True) As System.Collections.IEnumerator

        ' With expand, LOT values go through GetExpandingEnumerator with RPT# as the quantity
        ' column. With expand = False, the LOT values are listed plainly.
        If expand Then Return Me.GetExpandingEnumerator(CInt(Fields.LOT), CInt(Fields.RPT_NUM), True)
        Return Me.GetEnumerator(CInt(Fields.LOT), True, Nothing)

    End Function

#End Region ' Public interface

End Class

''' <summary>
''' Station file: lists stations, station families and groups, storages, storage groups and systems.
''' </summary>
Public Class APStationFile
    Inherits APDataFile

#Region " Fields enumeration "
    Public Enum Fields
        ' Fields in STATION_FILES data file (can be selected/deselected by the user).
        ' A data file may have a (super-)subset of the entire data file type complex
        STNGRP = 0
        STNFAM = 1
        STN = 2
        STNQTY = 3
        STNSTORCAP = 4
        STORGRP = 5
        SYSTEM = 6
    End Enum
#End Region ' Fields enumeration

#Region " Public interface"
    Public Sub New(ByVal theModel As APModel)
        Me.New(theModel, "stn.txt", ControlChars.Tab, "~"c, True)
    End Sub

    Public Sub New(ByVal theModel As APModel, ByVal fileName As String, _
            Optional ByVal delimiter As Char = ControlChars.Tab, Optional ByVal commentChar As Char = "~"c, _
            Optional ByVal autoRead As Boolean = True)
        Me.New(theModel, fileName, New Char() {delimiter}, commentChar, autoRead)
    End Sub

    Public Sub New(ByVal theModel As APModel, ByVal fileName As String, _
            ByVal delimiters() As Char, _
            Optional ByVal commentChar As Char = "~"c, _
            Optional ByVal autoRead As Boolean = True)
        MyBase.New(theModel, fileName, System.Enum.GetNames(GetType(Fields)), delimiters, commentChar, autoRead)

        myFileType = "STATION_FILES"

    End Sub

    Public Function GetStations(Optional ByVal expand As Boolean = True) As System.Collections.IEnumerator

        ' With expand, STNQTY is the quantity column for STN. With expand = False, the STN values
        ' are listed plainly.
        If expand Then Return Me.GetExpandingEnumerator(CInt(Fields.STN), CInt(Fields.STNQTY), True)
        Return Me.GetEnumerator(CInt(Fields.STN), True, Nothing)

    End Function

    Public Function GetStnFamilies() As System.Collections.IEnumerator

        Return Me.GetEnumerator(CInt(Fields.STNFAM), True, Nothing)

    End Function

    Public Function GetStnGroups() As System.Collections.IEnumerator

        Return Me.GetEnumerator(CInt(Fields.STNGRP), True, Nothing)

    End Function

    Public Function GetStorages() As System.Collections.IEnumerator

        ' Storages are STN values passed through GetConditionalEnumerator with STNSTORCAP as the
        ' condition column, not a separate storage column.
        Return Me.GetConditionalEnumerator(CInt(Fields.STN), CInt(Fields.STNSTORCAP), True)

    End Function

    Public Function GetStorageGroups() As System.Collections.IEnumerator

        Return Me.GetEnumerator(CInt(Fields.STORGRP), True, Nothing)

    End Function

    Public Function GetSystems() As System.Collections.IEnumerator

        Return Me.GetEnumerator(CInt(Fields.SYSTEM), True, Nothing)

    End Function

#End Region ' Public interface

End Class
End Namespace
