' An ArrayList that also carries the entity it belongs to. Name shows the entity's ToString, and
' APGanttViewEntityList matches entities by this text or by the entity's Name when it finds, locks
' and removes lists.
#Region " Option Statements "

Option Explicit On
Option Strict Off

#End Region

#Region " Imports Statements "

Imports System
Imports System.Drawing
Imports System.Collections.ArrayList
Imports ZalvaNexAP.Applications.Gantt

#End Region

Namespace ZalvaNexAP.Applications.Gantt

Public Class APGanttNodeList

    Inherits ArrayList

#Region "Member Variables"

    Private myEntity As APEntity

#End Region

#Region "Constructors"

    Public Sub New(ByVal aEntity As APEntity)
        myEntity = aEntity
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property Name() As String
        Get
            ' Fails if the list was built with Nothing as its entity.
            Return myEntity.ToString
        End Get
    End Property

    Public ReadOnly Property Entity() As APEntity
        Get
            Return myEntity
        End Get
    End Property

#End Region

End Class

End Namespace
