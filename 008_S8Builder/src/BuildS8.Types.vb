' Holds the nested types and XML helpers of BuildS8 for building an S8 document. Label records are
' created through S8LabelCollection.Add, which keys each one by its ID and also stores the name
' returned by MakeValidAmodName. CalculateValue later searches mcolS8Labels by name, so a child
' element's text becomes either its own number or the stored converted name. ReNumberIDs rewrites
' the SimulationObject IDs in mXmlS8Document together with the ObjectID references that point to
' them. GetCollectionQty adds up the Requnits of input links.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System

Partial Public Class BuildS8

    Private Class S8Label
        Public Name As String
        Public ID As Integer
        Public IsNumber As Boolean
        Public AmodName As String
    End Class

    Private Class S8LabelCollection
        Implements System.Collections.IEnumerable
        Private mcol As Collection

        Public Sub New()

            mcol = New Collection

        End Sub
        Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return (mcol.GetEnumerator)
        End Function
        Public Function Add(ByVal Name As String, ByVal ID As Integer, ByVal IsNumber As Boolean) As S8Label

            Dim objNewMember As S8Label

            objNewMember = New S8Label

            objNewMember.Name = Name
            objNewMember.ID = ID
            objNewMember.IsNumber = IsNumber
            objNewMember.AmodName = MakeValidAmodName(Name)
            ' The ID is the Collection key, converted to text, so adding a second label with the
            ' same ID raises an error from Collection.Add.
            mcol.Add(objNewMember, ID)

            '   return the object created
            Add = objNewMember

        End Function
        ''' <summary>
        ''' Positions are 1-based; anything outside 1..Count raises mINVALID_INDEX instead of
        ''' reaching the Collection.
        ''' </summary>
        Public Sub Remove(ByVal Index As Integer)

            If Index > mcol.Count() Or Index < 1 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                mcol.Remove(Index)
            End If
        End Sub
        Public Sub Remove(ByVal key As String)

            mcol.Remove(key)
        End Sub

        ''' <summary>
        ''' A String argument is looked up as a key, which means the ID text rather than the label
        ''' name; for example "5" returns the label added with ID 5.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As String) As S8Label

            Get
                Item = CType(mcol.Item(Index), S8Label)
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Count = mcol.Count()
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal [Object] As System.Attribute) As S8Label
            Get
                Item = CType(mcol.Item([Object]), S8Label)
            End Get
        End Property
        ''' <summary>
        ''' This is a linear search that returns the first label with this Name; when none matches,
        ''' the getter ends without a Return and gives Nothing.
        ''' </summary>
        Public ReadOnly Property [Get](ByVal name As String) As S8Label
            Get
                For Each s8LabelItem As S8Label In mcol
                    If s8LabelItem.Name = name Then Return s8LabelItem
                Next s8LabelItem
            End Get
        End Property
    End Class

    Private Structure WorkItem
        Dim name As String
        Dim length As Double
    End Structure

    Private Structure TaskResource
        Dim Resource As Integer
        Dim ReleaseAs As Integer
        Dim MinNumber As Integer
        Dim MaxNumber As Integer
        Dim TimeSaving As Double
        Dim PurposeCode As Integer
        Dim HoldOrReleaseCode As Integer
    End Structure

    Private Structure Route
        Dim S8TheType As Integer
        Dim S8ObjectType As Integer
        Dim ObjectID As Integer
        Dim Percent As Double
        Dim Requnits As Integer
        Dim ScratchValue As Integer
    End Structure

    ''' <summary>
    ''' With no explicit values, the members are numbered 0 to 4 in declaration order.
    ''' </summary>
    Private Enum S8Type
        WorkEntry
        Storage
        WorkCenter
        Conveyor
        WorkComplete
    End Enum
    Public Function GetCollectionQty(ByVal xmlElement As System.Xml.XmlElement) As Integer
        Dim qty As Integer
        Dim xmlLink As System.Xml.XmlElement
        Dim xmlLinkList As System.Xml.XmlNodeList

        ' Every Link under any InputList below the element counts. Val turns non-numeric text into
        ' 0, so Requnits values of 2 and 3 give 5.
        xmlLinkList = xmlElement.SelectNodes("descendant::InputList/Link")
        For Each xmlLink In xmlLinkList
            qty = qty + Val(xmlLink.SelectSingleNode("Requnits").InnerXml)
        Next
        GetCollectionQty = qty

    End Function
    Public Sub ReNumberIDs()
        Dim oldID As Integer
        Dim newID As Integer = 1
        Dim highestID As Integer
        Dim qtyID As Integer = mXmlS8Document.GetElementsByTagName("SimulationObject").Count()
        Dim xmlSimObject As Xml.XmlElement
        Dim xmlID As Xml.XmlElement
        Dim xmlSimObjectList As Xml.XmlNodeList = mXmlS8Document.GetElementsByTagName("SimulationObject")
        Dim xmlIDList As Xml.XmlNodeList
        For Each xmlSimObject In xmlSimObjectList
            oldID = CInt(xmlSimObject.GetAttribute("ID"))
            If highestID < oldID Then highestID = oldID
        Next
        ' Renumbering runs only when the IDs are sparse. For example, with 10 objects and a
        ' highest ID of 150, 150 > 110, so the objects become 1..10 in document order.
        If highestID > qtyID + 100 Then
            For Each xmlSimObject In xmlSimObjectList
                oldID = CInt(xmlSimObject.GetAttribute("ID"))
                xmlSimObject.Attributes("ID").InnerXml = newID
                xmlIDList = mXmlS8Document.SelectNodes("descendant::ObjectID")
                For Each xmlID In xmlIDList
                    If CInt(xmlID.InnerText) = oldID Then
                        ' The new ID is stored negated. A later object whose old ID equals an
                        ' already assigned new number therefore cannot match a reference that has
                        ' already been rewritten, e.g. 200→1 followed by old ID 1.
                        xmlID.InnerText = "-" & newID
                    End If
                Next
                newID = newID + 1
            Next
            ' A final pass multiplies every ObjectID by -1, which restores the rewritten
            ' references to positive values.
            xmlIDList = mXmlS8Document.SelectNodes("descendant::ObjectID")
            For Each xmlID In xmlIDList
                xmlID.InnerText = Val(xmlID.InnerText) * -1
            Next
        End If
    End Sub
    Public Function CalculateValue(ByVal xmlElement As System.Xml.XmlElement, ByVal tagName As String, Optional ByVal labelOnly As Boolean = False) As String
        Dim s8Label As S8Label
        Dim label As String = ""
        ' Any failing step is skipped, so the caller gets the last value assigned, which is "0" by
        ' default.
        On Error Resume Next
        CalculateValue = "0"
        ' The parameter is replaced by the child selected by the tagName path. A missing child
        ' leaves the result as "0".
        xmlElement = xmlElement.SelectSingleNode(tagName)
        If Not xmlElement Is Nothing Then
            label = xmlElement.InnerXml
            ' Numeric text such as "12.5" is returned unchanged. Otherwise the text is treated as
            ' a label name, and an unknown name still returns "0".
            If IsNumeric(label) Then
                CalculateValue = label
            Else
                s8Label = mcolS8Labels.[Get](label)
                If Not s8Label Is Nothing Then
                    CalculateValue = s8Label.AmodName
                End If
            End If
        End If
    End Function
End Class
