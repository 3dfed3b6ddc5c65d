' Points the directory-backed graph collection at APEnvironment.GraphOptionsDirectory and moves it
' again whenever APEnvironment raises ASIEnvVarChanged.
Imports Dalrinor.ZalvaNexAP.Common

Namespace Dalrinor.ZalvaNexAP.Collections
    Public Class APCannedGraphsCollection
        Inherits APGraphDirectoryCollection

#Region " Constructor "
        Public Sub New()
            MyBase.New(APEnvironment.GraphOptionsDirectory, True)

            AddHandler APEnvironment.ASIEnvVarChanged, AddressOf OnASIEnvVarChanged
        End Sub
#End Region

#Region " Event Handlers "
        Private Sub OnASIEnvVarChanged()
            CollectionDirectory = APEnvironment.GraphOptionsDirectory
        End Sub

#End Region
        
    End Class
End Namespace
