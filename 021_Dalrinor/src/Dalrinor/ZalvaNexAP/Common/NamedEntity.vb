Option Explicit On 
Option Strict On

Namespace Dalrinor.ZalvaNexAP.Common
    ''' <summary>
    ''' This class maintains information for some Template Object, Calendar, etc.
    ''' found in an ZalvaNex/AutoMod Model or Template.  It provides access to name, ID,
    ''' description notes in addition to any other data that would be necessary
    ''' (setting a Calendar Data Index, Template Owner, etc.).
    ''' </summary>
    Public Class NamedEntity
        Implements INamedEntity

        ''' <summary>
        ''' Neither name is checked, so either may be Nothing.
        ''' </summary>
        Public Sub New(ByVal theLongName As String, ByVal theShortName As String)
            itsLongName = theLongName
            itsShortName = theShortName
        End Sub

        ReadOnly Property Name(ByVal type As NameType) As String Implements INamedEntity.Name
            Get
                ' Any NameType other than Abbreviated returns the long name.
                If (type = NameType.Abbreviated) Then
                    Return ShortName
                Else
                    Return LongName
                End If
            End Get
        End Property

        ' Name
        ReadOnly Property LongName() As String Implements INamedEntity.LongName
            Get
                Return itsLongName
            End Get
        End Property
        ' Short Name
        Public ReadOnly Property ShortName() As String Implements INamedEntity.ShortName
            Get
                Return itsShortName
            End Get
        End Property

        ''' <summary>
        ''' Lookups by ToString, as ACCollection does, therefore match on the long name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return LongName
        End Function

        Private itsLongName As String = Nothing
        Private itsShortName As String = Nothing
    End Class

End Namespace
