' Wraps one continuous-report definition record (by default "contrep.rdf", tab-delimited with "~"
' comments) as typed properties over the field storage of APDataFile. Each property maps to one
' member of Fields: scalar settings read row 0, while the entity type, entity name, statistic,
' header-format and report-unit lists are addressed by a row index. EntTypeKeyword gives each
' entity kind one bit and builds pairs as bit unions, and the shared GetEntTypeKeyword overloads
' turn keyword text, alone or as a group/entity pair, into those values.
Namespace Dalrinor.ZalvaNexAP.Common
Public Class APContinuousReportDef
    Inherits APDataFile

    ''' <summary>
    ''' ROUTE and OPPOSITE sit above the highest single-entity bit (SYSTEM, &amp;H40000), so OR-ing
    ''' them into a pair never collides with an entity flag; ROUTE serves a group type that has no
    ''' enum member of its own.
    ''' </summary>
    Private Const ROUTE As Integer = &H80000
    ''' <summary>
    ''' OPPOSITE tells the two orders of a pair apart: STORAGE as group with STORGRP as entity gives
    ''' &amp;H10C000, while STORGRP with STORAGE gives &amp;HC000.
    ''' </summary>
    Private Const OPPOSITE As Integer = &H100000

#Region " Constructor "

    Public Sub New(ByVal theModel As APModel)
        Me.New(theModel, "contrep.rdf", ControlChars.Tab, "~"c, True)
    End Sub

    Public Sub New(ByVal theModel As APModel, ByVal fileName As String, _
            ByVal delimiters As Char(), Optional ByVal commentChar As Char = "~"c, _
            Optional ByVal autoRead As Boolean = True)
        ' The base receives the Fields names in value order, which here is declaration order from
        ' GRAPHMODE (0) to REPUNITS (13), so reordering or renaming Fields changes what is handed
        ' over; myFileType is assigned only after the base constructor returns.
        MyBase.New(theModel, fileName, System.Enum.GetNames(GetType(Fields)), delimiters, commentChar, autoRead)
        myFileType = "CONTREP_FILES"
    End Sub

    Public Sub New(ByVal theModel As APModel, ByVal fileName As String, _
            Optional ByVal delimiter As Char = ControlChars.Tab, Optional ByVal commentChar As Char = "~"c, _
            Optional ByVal autoRead As Boolean = True)
        Me.New(theModel, fileName, New Char() {delimiter}, commentChar, autoRead)
    End Sub


#End Region

#Region " Field Enumerations "

    Public Enum Fields
        GRAPHMODE
        GRAPHONLY
        GRAPHNAME
        GRAPHTEMPLATE
        GRAPHREFRESH
        REPTYPE
        [EVENT]
        ITIME
        ITUNITS
        ENTTYPE
        ENTNAME
        STATISTIC
        HEADERFORMAT
        REPUNITS
    End Enum

    Public Enum RepTypeKeyword
        Interval
        [Event]
    End Enum

    Public Enum EntTypeKeyword
        FACTORY = &H1
        GENRES = &H2
        GENRESFAM = &H4
        LOT = &H8
        OPER = &H10
        OPERCLASS = &H20
        [ORDER] = &H40
        PART = &H80
        PARTFAM = &H100
        PARTGRP = &H200
        [SET] = &H400
        STN = &H800
        STNFAM = &H1000
        STNGRP = &H2000
        STORAGE = &H4000
        STORGRP = &H8000
        SUBSET = &H10000
        SUPERSET = &H20000
        SYSTEM = &H40000

        ''' <summary>
        ''' ALL* members add FACTORY (bit 1) to the entity bit, e.g. ALLSTNS = &amp;H801, the value
        ''' GetEntTypeKeyword yields for group FACTORY with entity STN.
        ''' </summary>
        ALLGENRES = GENRES Or FACTORY
        ALLGENRESFAMS = GENRESFAM Or FACTORY
        ALLOPERS = OPER Or FACTORY
        ALLOPERCLASSES = OPERCLASS Or FACTORY
        ALLORDERS = [ORDER] Or FACTORY
        ALLPARTFAMS = PARTFAM Or FACTORY
        ALLPARTGRPS = PARTGRP Or FACTORY
        ALLPARTS = PART Or FACTORY
        ALLSETS = [SET] Or FACTORY
        ALLSTNFAMS = STNFAM Or FACTORY
        ALLSTNGRPS = STNGRP Or FACTORY
        ALLSTNS = STN Or FACTORY
        ALLSTORS = STORAGE Or FACTORY
        ALLSTORGRPS = STORGRP Or FACTORY
        ALLSUBSETS = SUBSET Or FACTORY
        ALLSUPERSETS = SUPERSET Or FACTORY
        ALLSYSTEMS = SYSTEM Or FACTORY

        ''' <summary>
        ''' Where the group bit is higher than the member bit no OPPOSITE is needed, e.g. STNGRPSTNS
        ''' = &amp;H2000 Or &amp;H800 = &amp;H2800.
        ''' </summary>
        GENRESFAMGENRES = GENRESFAM Or GENRES
        OPERCLASSOPERS = OPERCLASS Or OPER
        ORDERLOTS = [ORDER] Or LOT
        PARTFAMPARTS = PARTFAM Or PART
        PARTGRPPARTS = PARTGRP Or PART
        ROUTESETS = ROUTE Or [SET]
        ROUTESUBSETS = ROUTE Or SUBSET
        ROUTESUPERSETS = ROUTE Or SUPERSET
        STNFAMSTNS = STNFAM Or STN
        STNGRPSTNS = STNGRP Or STN
        ''' <summary>
        ''' These two carry OPPOSITE because STORAGE (&amp;H4000) is the lower bit, so they are the
        ''' values produced when STORAGE is given as the group.
        ''' </summary>
        STORSTORGRPS = OPPOSITE Or STORGRP Or STORAGE
        STORSYSTEMS = OPPOSITE Or SYSTEM Or STORAGE
        STORGRPSTORS = STORGRP Or STORAGE
        SYSTEMSTORS = SYSTEM Or STORAGE
    End Enum

#End Region

#Region " Public Properites "

    Public Property RepType() As RepTypeKeyword
        Get
            ' With no stored REPTYPE the getter ends without Return, so the property yields 0,
            ' which is Interval.
            If Me.HasValue(Fields.REPTYPE, 0) Then Return DirectCast(Me.GetValue(Fields.REPTYPE, 0), RepTypeKeyword)
        End Get
        Set(ByVal Value As RepTypeKeyword)
            Me.SetValue(Fields.REPTYPE, Value)
        End Set
    End Property

    Public Property [Event]() As NotificationType
        Get
            If Me.HasValue(Fields.[EVENT], 0) Then Return DirectCast(Me.GetValue(Fields.[EVENT], 0), NotificationType)
        End Get
        Set(ByVal Value As NotificationType)
            Me.SetValue(Fields.[EVENT], Value)
        End Set
    End Property

    Public Property Interval() As Double
        Get
            Return Me.GetDouble(Fields.ITIME, 0.0, 0)
        End Get
        Set(ByVal Value As Double)
            Me.SetValue(Fields.ITIME, Value)
        End Set
    End Property

    Public Property IntervalUnits() As String
        Get
            Return Me.GetString(Fields.ITUNITS, 0)
        End Get
        Set(ByVal Value As String)
            Me.SetValue(Fields.ITUNITS, Value)
        End Set
    End Property

    Public Property EntityType(ByVal index As Integer) As EntTypeKeyword
        Get
            ' With no value stored at index the getter yields 0, which matches no single
            ' EntTypeKeyword member.
            If Me.HasValue(Fields.ENTTYPE, index) Then Return DirectCast(Me.GetValue(Fields.ENTTYPE, index), EntTypeKeyword)
        End Get
        Set(ByVal Value As EntTypeKeyword)
            Me.SetValue(Fields.ENTTYPE, index, Value)
        End Set
    End Property

    ''' <summary>
    ''' Being the default property, report(i) returns the entity name in row i.
    ''' </summary>
    Default Public Property EntityName(ByVal index As Integer) As String
        Get
            Return Me.GetString(Fields.ENTNAME, index)
        End Get
        Set(ByVal Value As String)
            Me.SetValue(Fields.ENTNAME, index, Value)
        End Set
    End Property

    Public Property Statistic(ByVal index As Integer) As String
        Get
            Return Me.GetString(Fields.STATISTIC, index)
        End Get
        Set(ByVal Value As String)
            Me.SetValue(Fields.STATISTIC, index, Value)
        End Set
    End Property

    Public Property HeaderFormat(ByVal index As Integer) As String
        Get
            Return Me.GetString(Fields.HEADERFORMAT, index)
        End Get
        Set(ByVal Value As String)
            Me.SetValue(Fields.HEADERFORMAT, index, Value)
        End Set
    End Property

    Public Property ReportUnits(ByVal index As Integer) As String
        Get
            Return Me.GetString(Fields.REPUNITS, index)
        End Get
        Set(ByVal Value As String)
            Me.SetValue(Fields.REPUNITS, index, Value)
        End Set
    End Property

    Public Property GraphMode() As String
        Get
            Return Me.GetString(Fields.GRAPHMODE, 0)
        End Get
        Set(ByVal Value As String)
            Me.SetValue(Fields.GRAPHMODE, Value)
        End Set
    End Property

    Public Property GraphOnly() As Boolean
        Get
            Return Me.GetBoolean(Fields.GRAPHONLY, False, 0)
        End Get
        Set(ByVal Value As Boolean)
            Me.SetValue(Fields.GRAPHONLY, Value)
        End Set
    End Property

    Public Property GraphName() As String
        Get
            Return Me.GetString(Fields.GRAPHNAME, 0)
        End Get
        Set(ByVal Value As String)
            Me.SetValue(Fields.GRAPHNAME, Value)
        End Set
    End Property

    Public Property GraphTemplate() As String
        Get
            Return Me.GetString(Fields.GRAPHTEMPLATE, 0)
        End Get
        Set(ByVal Value As String)
            Me.SetValue(Fields.GRAPHTEMPLATE, Value)
        End Set
    End Property

    Public Property GraphRefresh() As Double
        Get
            Return Me.GetDouble(Fields.GRAPHREFRESH, 0.0, 0)
        End Get
        Set(ByVal Value As Double)
            Me.SetValue(Fields.GRAPHREFRESH, Value)
        End Set
    End Property

#End Region

#Region " Public Shared Methods "

    ''' <summary>
    ''' Case-insensitive parse of a single or composite keyword, e.g. "stngrpstns" gives STNGRPSTNS
    ''' (&amp;H2800); an unknown name raises ArgumentException from Enum.Parse.
    ''' </summary>
    Public Shared Function GetEntTypeKeyword(ByVal type As String) As EntTypeKeyword

        Dim obj As Object = [Enum].Parse(GetType(EntTypeKeyword), type, True)

        If Not IsNothing(obj) Then
            Return DirectCast(obj, EntTypeKeyword)
        End If

    End Function

    ''' <summary>
    ''' ORs the group and entity bits and looks the union up by name, returning 0 when no member has
    ''' that value; e.g. group "ROUTE" with entity "set" gives &amp;H80000 Or &amp;H400, which is
    ''' ROUTESETS.
    ''' </summary>
    Public Shared Function GetEntTypeKeyword(ByVal groupType As String, ByVal entityType As String) As EntTypeKeyword
        Dim result As EntTypeKeyword = 0
        Dim enumType As Type = GetType(EntTypeKeyword)
        Dim nGroup As Integer
        Dim nEntity As Integer
        Dim name As String
        Dim itype As Integer
        Dim iOppo As Integer

        ' Enum.IsDefined with a string is case-sensitive, so only exact member names pass; any
        ' other group text except ROUTE leaves nGroup at 0 and the result at 0.
        If [Enum].IsDefined(enumType, groupType) Then
            nGroup = [Enum].Parse(enumType, groupType, True)
        ElseIf String.Compare(groupType, "ROUTE", True) = 0 Then
            nGroup = ROUTE
        End If

        ' The entity name, unlike the group, is parsed case-insensitively, and an unknown name
        ' throws out of this method.
        nEntity = [Enum].Parse(enumType, entityType, True)         ' If we get an exception, let it pass.

        If nGroup > 0 AndAlso nEntity > 0 Then
            itype = nGroup Or nEntity
            ' STORAGE (&H4000) with STORGRP (&H8000) gives &HC000, which becomes &H10C000
            ' (STORSTORGRPS) once OPPOSITE is added; for STN with STNFAM the OPPOSITE variant is
            ' undefined, so &H1800 (STNFAMSTNS) is kept.
            If nGroup < nEntity Then
                iOppo = itype Or OPPOSITE
                If [Enum].IsDefined(enumType, iOppo) Then itype = iOppo
            End If
            ' Enum.GetName returns Nothing for a union with no member, e.g. PART with STN, so the
            ' result stays 0.
            name = [Enum].GetName(enumType, itype)
            If Not IsNothing(name) Then result = CType([Enum].Parse(enumType, name), EntTypeKeyword)
        End If

        Return result
    End Function

#End Region

End Class
End Namespace
