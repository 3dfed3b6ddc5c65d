Namespace Dalrinor.ZalvaNexAP.Common

''' <summary>
''' Reader for the tab-delimited storages data file; each line holds a storage, its storage group
''' and its system.
''' </summary>
Public Class APStorageFile
  Inherits APDataFile

  ''' <summary>
  ''' Member order is column order. The base class gets the names from Enum.GetNames in value order
  ''' (STOR, STORGRP, SYSTEM), and the getters below pass these values to select a column.
  ''' Reordering or inserting a member shifts which column each getter reads.
  ''' </summary>
  Public Enum Fields
    [STOR] = 0
    [STORGRP]
    [SYSTEM]
  End Enum

  ''' <summary>
  ''' Constructs a Storage file.
  ''' </summary>
  ''' <param name="theModel">The model that owns this file</param>
  ''' <remarks>Storage files are tab delimited</remarks>
  Public Sub New(ByVal theModel As APModel)
    ' Defaults: file "storages.txt", tab delimiter, '~' comment character, read automatically.
    Me.New(theModel, "storages.txt")
  End Sub
  ' New

  ''' <summary>
  ''' Constructs a Storage file.
  ''' </summary>
  ''' <param name="theModel">The model that owns this file</param>
  ''' <param name="fileName">The name of the file</param>
  ''' <param name="delimiter">The character that delimits the fields on a line</param>
  ''' <param name="commentChar">The char begining a commented line</param>
  ''' <param name="autoRead">True to read the file automatically;
  ''' False to read it only when GetEnumerator is called</param>
  ''' <remarks>If an attempt is made to construct two or more objects
  ''' of the same file in the same model (same fileName and physical location)
  ''' then the same object is returned.  This is due to the fact that the physical
  ''' files should not be opened twice simultaneously for writing</remarks>
  Public Sub New(ByVal theModel As APModel, _
        ByVal fileName As String, _
               Optional ByVal delimiter As Char = vbTab, _
               Optional ByVal commentChar As Char = "~"c, _
               Optional ByVal autoRead As Boolean = True)
    ' Wraps the single delimiter in an array for the overload below.
    Me.New(theModel, fileName, New Char() {delimiter}, commentChar, autoRead)
  End Sub
  ' New

  ''' <summary>
  ''' Constructs a Storage file.
  ''' </summary>
  ''' <param name="theModel">The model that owns this file</param>
  ''' <param name="fileName">The name of the file</param>
  ''' <param name="delimiters">The characters that delimit the fields on a line</param>
  ''' <param name="commentChar">The char begining a commented line</param>
  ''' <param name="autoRead">True to read the file automatically;
  ''' False to read it only when GetEnumerator is called</param>
  ''' <remarks>If an attempt is made to construct two or more objects
  ''' of the same file in the same model (same fileName and physical location)
  ''' then the same object is returned.  This is due to the fact that the physical
  ''' files should not be opened twice simultaneously for writing</remarks>
  Public Sub New(ByVal theModel As APModel, _
        ByVal fileName As String, _
        ByVal delimiters() As Char, _
               Optional ByVal commentChar As Char = "~"c, _
               Optional ByVal autoRead As Boolean = True)
    MyBase.New(theModel, fileName, System.Enum.GetNames(GetType(Fields)), delimiters, commentChar, autoRead)

    myFileType = "STORAGE_FILES"

  End Sub
  ' New

  Public Function GetStorages() As System.Collections.IEnumerator
    Return GetEnumerator(Fields.STOR)
  End Function
  ' GetStorages

  Public Function GetStorageGroups() As System.Collections.IEnumerator
    Return GetEnumerator(Fields.STORGRP)
  End Function
  ' GetStorageGroups

  Public Function GetSystems() As System.Collections.IEnumerator
    Return GetEnumerator(Fields.SYSTEM)
  End Function
  ' GetSystems

End Class

End Namespace
