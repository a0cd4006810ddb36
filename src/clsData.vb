' Holds a collection of approved phone numbers, checks incoming messages against it, and saves or
' loads that collection as an XML file. Export writes a header (product, file type, version) and
' then one numbered Recp element per phone. Import loads the file into a shared XmlDocument,
' checks each header value, and only then rebuilds the collection from the Recp entries in Order
' sequence. The private XPath helpers read from that loaded document, so LoadFileXML must succeed
' before they are called.
Imports System.Xml

''' <summary>
''' Keeps the approved recipient numbers and saves them to, or loads them from, an XML file rooted
''' at ZALDEDOR.
''' </summary>
Public Class clsData
    ''' <summary>
    ''' Written into every exported header, and an imported file's Product value must equal it
    ''' exactly.
    ''' </summary>
    Public Shared ReadOnly Product As String = "RalnoBex"
    Private m_DataPath As String = ""
    Private m_Recps As Collection = New Collection
    Private xtw1 As XmlTextWriter = Nothing
    ''' <summary>
    ''' Created once in the constructor and reused; each LoadFileXML call replaces its contents, and
    ''' IsAvaliableTag and ReadTag read whatever was loaded last.
    ''' </summary>
    Private xmlDoc As XmlDocument = Nothing

    Public Property DataPath() As String
        Get
            Return Me.m_DataPath
        End Get
        Set(ByVal Value As String)
            Me.m_DataPath = Value
        End Set
    End Property

    Public Property Recps() As Collection
        Get
            Return Me.m_Recps
        End Get
        Set(ByVal Value As Collection)
            Me.m_Recps = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True at the first stored number whose culture-aware CompareTo against the sender
    ''' gives 0, and False when the collection is empty or nothing matches.
    ''' </summary>
    Public Function AcceptSMS(ByVal SMS As clsSMS) As Boolean
        For Each recp As String In m_Recps
            If (SMS.Sender.CompareTo(recp) = 0) Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Function IsAvaliableTag(ByVal strTag As String) As Boolean
        ' The "//" prefix matches the tag at any depth, not just at the root.
        Dim xn As XmlNode = xmlDoc.SelectSingleNode("//" & strTag)

        If Not xn Is Nothing And TypeOf xn Is XmlElement Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Only the first tag is searched document-wide; each later tag is a child of the one before.
    ''' For ("ZALDEDOR","HeaderFile","Product"), index 0 finds the root, index 1 steps to
    ''' HeaderFile, and index 2 equals UBound, so Product's text is written.
    ''' </summary>
    Private Function ReadTag(ByVal ParamArray strTags() As String) As String
        Dim sTemp As New System.IO.StringWriter
        Dim xn As XmlNode
        Dim xn_Child As XmlNode
        Dim strTag As String
        Dim i As UInt32

        xn = xmlDoc.SelectSingleNode("//" & strTags(0))
        If Not xn Is Nothing And TypeOf xn Is XmlElement Then
            i = 0
            For Each strTag In strTags
                If i > 0 Then
                    xn_Child = xn.SelectSingleNode(strTags(i))
                    If Not xn_Child Is Nothing And TypeOf xn_Child Is XmlElement Then
                        ' Only the last tag's text is kept. With a single tag this branch is never
                        ' reached, so the result is an empty string.
                        If i = UBound(strTags) Then
                            sTemp.WriteLine(xn_Child.InnerText)
                        Else
                            xn = xn_Child
                        End If
                    Else
                        ' A missing child gives Nothing. A missing first tag instead falls through
                        ' and gives an empty string.
                        sTemp.Close()
                        Return Nothing
                    End If
                End If
                i += 1
            Next
        End If
        sTemp.Close()
        ' Trim removes the newline that WriteLine added, along with any surrounding whitespace in
        ' the element text.
        Return sTemp.ToString.Trim
    End Function

    Public Function ImportRecpFile(ByVal FileName As String) As Boolean

        Try
            Dim ReadTemp As String()
            Dim tempValue As Double
            Dim Value As String = ""
            Dim text As String = ""
            Dim NumberOfRecipient As Integer = 0
            '======================================================================
            If Not LoadFileXML(FileName) Then
                Return False
            End If

            If Not IsAvaliableTag("ZALDEDOR") Then
                MessageBox.Show("This file isn't Zaldedor File.", "Warning - " & frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            Value = ReadTag("ZALDEDOR", "HeaderFile", "Product")
            If Not Product = Value Then
                MessageBox.Show("This file isn't compatible with " & Product & ".", "Warning - " & frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            Value = ReadTag("ZALDEDOR", "HeaderFile", "FileType")
            If Not Value = "Recipient_Phone_Number" Then
                MessageBox.Show("This file isn't Recipient Phone Number file.", "Warning - " & frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            Value = ReadTag("ZALDEDOR", "HeaderFile", "Version")
            ' A version that cannot be parsed throws, and the outer Catch returns False without
            ' showing a message. ExportRecpFile writes it with a point, whatever the culture.
            tempValue = Double.Parse(Value, clsFunc.f_Cul)
            ' "1.0" parses to 1 and passes, while any higher version such as 1.5 is rejected.
            If tempValue > 1 Then
                MessageBox.Show("This program isn't support version " & tempValue.ToString & ".", "Warning - " & frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            ReadTemp = New String() {"ZALDEDOR", "Recipient", "Number_of_Recipient"}
            ' A missing or non-numeric count makes Parse throw, which the Catch turns into False.
            NumberOfRecipient = Integer.Parse(ReadTag(ReadTemp))
            ' The list is cleared only after the header checks and the count pass, so a rejected
            ' file leaves the old list in place.
            m_Recps.Clear()

            For i As Integer = 0 To NumberOfRecipient - 1
                ' The Order predicate matches the zero-based attribute that ExportRecpFile writes,
                ' so entries are read back in their saved sequence, whatever their order in the
                ' file.
                ReadTemp = New String() {"ZALDEDOR", "Recipient", "Recp[@Order='" + i.ToString + "']", "Phone"}
                text = ReadTag(ReadTemp)
                m_Recps.Add(text)
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function LoadFileXML(ByVal filename As String) As Boolean
        Try
            Dim msg As String = "The Phone Book file '{0}' was not found."
            If Not My.Computer.FileSystem.FileExists(filename) Then
                MessageBox.Show(String.Format(msg, filename), "Error - " & frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            ' Malformed XML throws XmlException, which is reported as an invalid file. Any other
            ' exception gets a generic message that includes its text.
            xmlDoc.Load(filename)

            Return True
        Catch ex As XmlException
            Dim str As String = "Invalid XML File: " & filename
            MessageBox.Show(str, "Warning - " & frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Return False
        Catch ex As Exception
            Dim Str As String = "Error! Func LoadFileXML: " & vbNewLine & _
                                "Filename: " & filename & vbNewLine & _
                                ex.Message
            MessageBox.Show(Str)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes one text element at the writer's current position, so it only works while
    ''' ExportRecpFile has xtw1 open. WriteString escapes markup characters in the text.
    ''' </summary>
    Private Sub AddXmlNode(ByVal strElement As String, ByVal strText As String)
        xtw1.WriteStartElement(strElement)
        xtw1.WriteString(strText)
        xtw1.WriteEndElement()
    End Sub

    Public Function ExportRecpFile(ByVal FileName As String) As Boolean
        Try
            ' Creates or overwrites the file. If that fails, the outer Catch returns False before
            ' the inner Finally exists.
            xtw1 = New XmlTextWriter(FileName, System.Text.Encoding.UTF8)

            Try
                ''Begin save file
                xtw1.Formatting = Formatting.Indented
                xtw1.Indentation = 4

                ' The True argument marks the XML declaration as standalone.
                xtw1.WriteStartDocument(True)
                xtw1.WriteStartElement("ZALDEDOR")

                ''Header file
                xtw1.WriteStartElement("HeaderFile")
                AddXmlNode("Product", Product)
                AddXmlNode("FileType", "Recipient_Phone_Number")
                AddXmlNode("Version", "1.0")
                xtw1.WriteEndElement()

                '' Recipients
                With Me
                    xtw1.WriteStartElement("Recipient")
                    ' The count is written before the entries because the import reads it first to
                    ' know how many Order values to look up.
                    .AddXmlNode("Number_of_Recipient", m_Recps.Count.ToString)
                    Dim i As Integer = 0

                    For Each Phone As String In m_Recps
                        xtw1.WriteStartElement("Recp")
                        xtw1.WriteAttributeString("Order", i.ToString)
                        .AddXmlNode("Phone", Phone)
                        xtw1.WriteEndElement()
                        i += 1
                    Next

                    xtw1.WriteEndElement()
                End With

                '' Write root end
                xtw1.WriteEndElement()
                ' The Finally still runs after this Return, so the writer is closed on both
                ' success and failure.
                Return True
            Catch ex As Exception
                Return False
            Finally
                xtw1.Close()
            End Try
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub New()
        xmlDoc = New XmlDocument()
        ' With no resolver, loading does not fetch external DTDs or entities that a file
        ' references.
        xmlDoc.XmlResolver = Nothing
    End Sub
End Class
