' Represents a factor pointing at one cell, given by row and column, of a data file, whose default
' value is the cell contents parsed by the type named in CellDataType. XML goes through
' reflection: DataFile is skipped, and the file is stored and restored by name through FileName.
' That setter looks the name up in DataFileContainer and records it in FileNameInError when
' nothing is found, which ReadXML then reports. Setting either CellContents or CellDataType
' re-parses the default value. The implementor comes from the data file.
Imports System.Xml
Public Class DataFileCellFactor
    Inherits Factor

    Protected m_DataFile As DataFile = Nothing
    Protected m_FileNameInError As String = String.Empty
    Protected m_Row As Integer = 0
    Protected m_Col As Integer = 0
    Protected m_CellDataType As String = String.Empty
    Protected m_CellContents As String = String.Empty

    Public Sub New()
        MyBase.New(String.Empty)
    End Sub

    Public Sub New(ByVal theName As String, _
                    ByVal theDataFile As DataFile, _
                    ByVal theRow As Integer, _
                    ByVal theCol As Integer, _
                    ByVal theContents As String, _
                    ByVal theCellDataType As String)

        ' CellDataType is set before CellContents, so DataType exists when the contents are parsed
        ' into the default value.
        MyBase.New(theName)

        DataFile = theDataFile
        Row = theRow
        Col = theCol
        CellDataType = theCellDataType
        CellContents = theContents
        DataType = ASEnvironment.GetASType(m_CellDataType)
    End Sub

    Public Overrides Sub ClearAllRefs()

        ClearAllBaseRefs()

        ' The data file's own references are cleared, but this factor keeps its m_DataFile
        ' reference.
        If Not IsNothing(m_DataFile) Then
            m_DataFile.ClearAllRefs()
        End If
    End Sub

    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Try

            ' Reflection runs the property setters, so FileName resolves the data file here before
            ' the name and file checks below.
            If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) Then
                Return False
            End If
            If Name = String.Empty Then
                ASConst.Messages.RaiseOnError(ASConst.Messages.NoObjectName("Data File Factor"), _
                                ASConst.MsgType.eERROR)
                Return False
            End If
            If IsNothing(m_DataFile) Then
                ASConst.Messages.RaiseOnError(ASConst.Messages.DataFileNotDefined( _
                                                    "Data File Cell Factor", Name, FileNameInError), _
                                               ASConst.MsgType.eERROR)
                Return False
            End If

        Catch theException As System.Exception
            ASConst.Messages.RaiseOnError_Exception(theException, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return True
    End Function

    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Try
            If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, True) Then
                Return False
            End If

        Catch theException As System.Exception
            ASConst.Messages.RaiseOnError_Exception(theException, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return True
    End Function
    Public Overrides Property UserInfo() As String
        Get
            If Not IsNothing(m_DataFile) Then
                ' When a file is attached, the text is rebuilt each time. Example: file
                ' "C:\d\in.txt", row 3, column 2 gives "in.txt, row=3, column=2". A value set
                ' through the setter survives only while there is no file.
                m_UserInfo = System.IO.Path.GetFileName( _
                                        m_DataFile.FileName) + _
                                        ", row=" & m_Row & _
                                        ", column=" & m_Col
            End If

            Return m_UserInfo
        End Get

        Set(ByVal value As String)
            m_UserInfo = value
        End Set
    End Property
    Public Property FileName() As String
        Get
            If Not IsNothing(m_DataFile) Then
                Return m_DataFile.FileName
            End If
            Return String.Empty
        End Get
        Set(ByVal value As String)
            ' ZalvaNexAP models look in AP input files; every other model type looks in AM
            ' input files.
            Dim theType As DataFile.Type _
                    = CType(IIf(ASModel.Type = ASModel.ModelType.ZalvaNexAP, _
                                    DataFile.Type.AP_Input, DataFile.Type.AM_Input), DataFile.Type)
            ' A failed lookup leaves m_DataFile as Nothing. m_FileNameInError is not cleared by a
            ' later successful lookup.
            m_DataFile = DataFileContainer.Get(value, theType)
            If IsNothing(m_DataFile) Then
                m_FileNameInError = value
            End If
        End Set
    End Property

    Public ReadOnly Property FileNameInError() As String
        Get
            Return m_FileNameInError
        End Get
    End Property
    <SkipXMLReadWrite()> _
    Public Property DataFile() As DataFile
        Get
            Return m_DataFile
        End Get
        Set(ByVal value As DataFile)
            ' Nothing is ignored, so this setter cannot detach the file.
            If Not IsNothing(value) Then
                m_DataFile = value
            End If
        End Set
    End Property

    Public Property Row() As Integer
        Get
            Return m_Row
        End Get
        Set(ByVal value As Integer)
            m_Row = value
        End Set
    End Property

    Public Property Col() As Integer
        Get
            Return m_Col
        End Get
        Set(ByVal value As Integer)
            m_Col = value
        End Set
    End Property

    Public Property CellContents() As String
        Get
            Return m_CellContents
        End Get
        Set(ByVal value As String)
            m_CellContents = value
            ' Without a DataType the contents are stored but the default value is left unchanged.
            If Not IsNothing(DataType) Then _
                    Me.DefaultValue = New FactorValuePair(Me, Me.DataType.StringToValue(m_CellContents, False))
        End Set
    End Property

    Public Property CellDataType() As String
        Get
            Return m_CellDataType
        End Get
        Set(ByVal value As String)
            m_CellDataType = value
            ' Changing the type re-parses the current contents, which may change or replace the
            ' default value.
            DataType = ASEnvironment.GetASType(m_CellDataType)
            If Not IsNothing(DataType) Then _
                    Me.DefaultValue = New FactorValuePair(Me, Me.DataType.StringToValue(m_CellContents, False))
        End Set
    End Property

    Public Function UpdateDefaultValue(ByVal theValue As String) As Boolean
        ' The string is parsed once as a check. On failure, or with no DataType, CellContents and
        ' the default stay unchanged and False is returned.
        If IsNothing(DataType) OrElse IsNothing(DataType.StringToValue(theValue, False)) Then _
                    Return False
        CellContents = theValue
        Return True
    End Function

    Public Overrides Function GetImplementor(ByVal fval As FactorValuePair) _
    As FactorImplementor

        ' The implementor belongs to the data file, so every cell factor on the same file shares
        ' it.
        Return m_DataFile.Implementor
    End Function

    Public Overrides Function Overlaps(ByVal fac As Factor) As Boolean

        Dim datafac As DataFileCellFactor = TryCast(fac, DataFileCellFactor)
        ' Any DataFileCellFactor, including subclasses, overlaps when it has the same DataFile
        ' object, row and column.
        If datafac Is Nothing _
                OrElse Not datafac.DataFile.Equals(Me.DataFile) _
                OrElse datafac.Row <> Me.Row _
                OrElse datafac.Col <> Me.Col Then _
                Return False

        Return True
    End Function

    Public Overrides Function Valid() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Only the file is set; the name is empty, row and column stay 0, and no DataType or default
    ''' value is assigned.
    ''' </summary>
    Public Sub New(ByVal thisDatafile As DataFile)

        MyBase.New(String.Empty)

        m_DataFile = thisDatafile

    End Sub

    Public Function NeedColumns() As Boolean

        Return False

    End Function
End Class
