' Describes a delimited operator data file for an APModel, passing its column names and parsing
' settings to APDataFile and exposing enumerators over the operator and operator-class columns.
Option Strict On
Option Explicit On 

Imports System.Collections.Generic

Namespace Dalrinor.ZalvaNexAP.Common
Public Class APOperatorFile
    Inherits APDataFile

    Public Sub New(ByVal theModel As APModel)
        ' Falls back to "oper.txt", a tab delimiter, "~" comments and autoRead True.
        Me.New(theModel, "oper.txt")
    End Sub

    Public Sub New(ByVal theModel As APModel, _
            ByVal fileName As String, _
            Optional ByVal delimiter As Char = ControlChars.Tab, _
            Optional ByVal commentChar As Char = "~"c, _
            Optional ByVal autoRead As Boolean = True)
        ' Wraps the single delimiter in a one-element array so both shorter overloads end in the
        ' array overload.
        Me.New(theModel, fileName, New Char() {delimiter}, commentChar, autoRead)
    End Sub 'New

    Public Sub New(ByVal theModel As APModel, _
            ByVal fileName As String, _
            ByVal delimiters As Char(), _
            Optional ByVal commentChar As Char = "~"c, _
            Optional ByVal autoRead As Boolean = True)
        ' Column names come from Fields in declaration order, so reordering that enum changes the
        ' names handed to the base.
        MyBase.New(theModel, fileName, [Enum].GetNames(GetType(Fields)), delimiters, commentChar, autoRead)
        myFileType = "OPERATOR_FILES"
    End Sub 'New

    Public Function GetOperators(Optional ByVal expand As Boolean = True) As System.Collections.IEnumerator
        ' Expanding also passes the OPERQTY column to the base enumerator; otherwise only OPER is
        ' used.
        If expand Then
            Return GetExpandingEnumerator(Fields.OPER, Fields.OPERQTY, True)
        Else
            Return GetEnumerator(Fields.OPER, True, Nothing)
        End If
    End Function 'GetOperators

    Public Function GetOperClasses() As System.Collections.IEnumerator
        Return GetEnumerator(Fields.OPERCLASS, True, Nothing)
    End Function

    Enum Fields
        OPERCLASS
        OPER
        OPERQTY
    End Enum
End Class
End Namespace
