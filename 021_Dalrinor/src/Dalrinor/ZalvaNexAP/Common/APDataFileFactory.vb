' Chooses which APDataFile subclass to build for an option name. The option string must match a
' member name of APOptionsDef.Options exactly. Each member with a case maps to its own file class,
' and all of them are built with the same file name, delimiters, comment character and autoRead
' flag. Any other string, or a member without a case, falls back to a plain APDataFile with no
' columns; that file stores no fields on reading, because no header can match a column.
Option Strict On

Namespace Dalrinor.ZalvaNexAP.Common
Public NotInheritable Class APDataFileFactory
    Public Shared Function GetInstance( _
        ByVal theModel As APModel, _
        ByVal fileName As String, _
        ByVal [option] As String, _
        ByVal delimiters() As Char, _
        ByVal commentChar As Char, _
        ByVal autoRead As Boolean) As APDataFile
        Dim result As APDataFile = Nothing

        ' Checking IsDefined first keeps Enum.Parse from throwing on unknown names.
        If ([Enum].IsDefined(GetType(APOptionsDef.Options), [option])) Then
            Select Case CType([Enum].Parse(GetType(APOptionsDef.Options), [option]), APOptionsDef.Options)
                Case APOptionsDef.Options.OPERATOR_FILES
                    result = New APOperatorFile( _
                        theModel, _
                        fileName, _
                        delimiters, _
                        commentChar, _
                        autoRead)
                Case APOptionsDef.Options.ORDER_FILES
                    result = New APOrderFile( _
                        theModel, _
                        fileName, _
                        delimiters, _
                        commentChar, _
                        autoRead)
                Case APOptionsDef.Options.PRODUCT_FILES
                    result = New APPartFile( _
                        theModel, _
                        fileName, _
                        delimiters, _
                        commentChar, _
                        autoRead)
                Case APOptionsDef.Options.ROUTE_FILES
                    result = New APRouteFile( _
                        theModel, _
                        fileName, _
                        delimiters, _
                        commentChar, _
                        autoRead)
                Case APOptionsDef.Options.START_FILES
                    result = New APStartFile( _
                        theModel, _
                        fileName, _
                        delimiters, _
                        commentChar, _
                        autoRead)
                Case APOptionsDef.Options.STATION_FILES
                    result = New APStationFile( _
                        theModel, _
                        fileName, _
                        delimiters, _
                        commentChar, _
                        autoRead)
                Case APOptionsDef.Options.STORAGE_FILES
                    result = New APStorageFile( _
                        theModel, _
                        fileName, _
                        delimiters, _
                        commentChar, _
                        autoRead)
                Case APOptionsDef.Options.TOOL_FILES
                    result = New APGenericResourceFile( _
                        theModel, _
                        fileName, _
                        delimiters, _
                        commentChar, _
                        autoRead)
            End Select
        End If

        If (IsNothing(result)) Then
            result = New APDataFile( _
                theModel, _
                fileName, _
                New String() {}, _
                delimiters, _
                commentChar, _
                autoRead)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Private, so the class is used only through its shared method.
    ''' </summary>
    Private Sub New()
    End Sub
End Class
End Namespace
