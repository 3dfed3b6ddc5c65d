' Holds a name that is fixed at construction, together with a path and an exists flag that callers
' may change later.
Option Strict On

Namespace Dalrinor.ZalvaNexAP.Common
   Public Class APExtensionInfo

      Public Sub New(ByVal theName As String)
         MyName = theName
      End Sub

      Private ReadOnly MyName As String
      Public ReadOnly Property Name() As String
         Get
            Return MyName
         End Get
      End Property

      ''' <summary>
      ''' Starts empty rather than Nothing, so the path can be read before it is ever set.
      ''' </summary>
      Private MyPath As String = String.Empty
      Public Property Path() As String
         Get
            Return MyPath
         End Get
         Set(ByVal value As String)
            MyPath = value
         End Set
      End Property

      ''' <summary>
      ''' Defaults to True, so a new instance counts as existing until a caller sets it to False.
      ''' </summary>
      Private MyExistsFlag As Boolean = True
      Public Property Exists() As Boolean
         Get
            Return MyExistsFlag
         End Get
         Set(ByVal value As Boolean)
            MyExistsFlag = value
         End Set
      End Property

   End Class
End Namespace
