' Adds a field name to a data file cell factor and keeps the base class's reflection-based XML
' handling and validation. Overlap is decided by row, column and file name, and only against other
' APFactor instances.
Imports System.Xml
Public Class APFactor
    Inherits DataFileCellFactor

    Private m_FieldName As String = String.Empty

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal theName As String, _
                             ByVal theDataFile As DataFile, _
                             ByVal theRow As Integer, _
                             ByVal theCol As Integer, _
                             ByVal theContents As String, _
                             ByVal theCellDataType As String, _
                             ByVal theFieldName As String)

        MyBase.New(theName, theDataFile, theRow, theCol, theContents, theCellDataType)
        m_FieldName = theFieldName
    End Sub

    ''' <summary>
    ''' Repeats the base read: properties are filled by reflection, which resolves the data file
    ''' through the FileName setter. Then the name must be non-empty and the file must have been
    ''' found.
    ''' </summary>
    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Try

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

    Public Property FieldName() As String
        Get
            Return m_FieldName
        End Get
        Set(ByVal value As String)
            m_FieldName = value
        End Set
    End Property

    Public Overrides Function Overlaps(ByVal fac As Factor) As Boolean

        Dim apfac As APFactor = TryCast(fac, APFactor)
        If Not apfac Is Nothing Then
            ' File names are compared as strings here, whereas the base compares DataFile objects.
            ' A plain DataFileCellFactor never overlaps an APFactor through this method.
            If Me.Row <> apfac.Row OrElse _
                    Me.Col <> apfac.Col OrElse _
                    Not Me.FileName.Equals(apfac.FileName) Then
                Return False

            Else
                Return True
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' True only when the pair's factor equals this instance, as judged by Factor's Equals.
    ''' </summary>
    Public Function my_val(ByVal val As FactorValuePair) As Boolean

        Return val.Factor.Equals(Me)
    End Function

    Public Overrides Function GetImplementor(ByVal fval As FactorValuePair) _
    As FactorImplementor

        ' The pair is ignored; the model's shared implementor is returned.
        Return ASModel.Model.GetFactorImplementor()
    End Function

End Class
