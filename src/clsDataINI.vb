' Saves the program's connection settings, alert options, data path and recipient list to an XML
' file and reads them back. SaveInitialFile streams the file through the xtw1 writer, writing each
' leaf element with AddXmlNode. LoadInitialFile loads the whole file into xmlDoc and reads values
' back with ReadTag paths that follow the same nesting the save wrote. The main form is state
' shared in both directions: its two menu check states and its Data object are read on save and
' overwritten on load. Port values are stored as enum member names, so a load succeeds only when
' each name matches a member of the matching clsPortConfig enum.
Option Explicit On
Imports System.IO
Imports System.Xml

''' <summary>
''' Holds the connection type, the two port settings and the USB comm name. SaveInitialFile
''' writes them to an XML file under the root "ZALDEDOR", together with the alert options,
''' DataPath and the recipient list.
''' </summary>
Public Class clsDataINI

    ''' <summary>
    ''' Created once in the constructor and reused; each LoadFileXML call replaces its whole
    ''' content, so ReadTag always sees the most recently loaded file.
    ''' </summary>
    Private xmlDoc As XmlDocument = Nothing
    ''' <summary>
    ''' Open only while SaveInitialFile runs and closed in its Finally block; AddXmlNode depends on
    ''' it being open.
    ''' </summary>
    Private xtw1 As XmlTextWriter = Nothing

#Region "Declare Variable"
    Public Shared ReadOnly Product As String = "RalnoBex"

    Private m_TypCon As enmTypCon
    Private m_Serial As clsPortConfig
    Private m_USB As clsPortConfig
    Private m_USBComm As String = ""

    ''' <summary>
    ''' The reference is taken once, when this object is built, so if the form later gets a new Data
    ''' object, this instance keeps reading and writing the old one.
    ''' </summary>
    Dim Data As clsData = My.Forms.frmMain.Data
#End Region

#Region "Function Data XML"
    ''' <summary>
    ''' Shows its own message for each kind of failure, so callers only need to test the result. A
    ''' missing file is reported as an error, and malformed XML only as a warning.
    ''' </summary>
    Private Function LoadFileXML(ByVal filename As String) As Boolean
        Try
            Dim strError As String = "The file '{0}' was not found."
            If My.Computer.FileSystem.FileExists(filename) = False Then
                MessageBox.Show(String.Format(strError, filename), _
                "Error - " & My.Forms.frmMain.ProgramName, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Else
                xmlDoc.Load(filename)
            End If
            Return True
        Catch ex As XmlException
            Dim strError As String = "Invalid XML File: " & filename
            MessageBox.Show(strError, "Warning - " & My.Forms.frmMain.ProgramName, _
            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        Catch ex As Exception
            MessageBox.Show("Error! " & "Func LoadFileXML: " & vbCrLf & "Filename: " & filename & vbCrLf & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The "//" prefix searches the whole document, so an element with this name counts even when
    ''' it is nested deep inside another element.
    ''' </summary>
    Private Function IsAvaliableTag(ByVal strTag As String) As Boolean
        Dim objNode As XmlNode = xmlDoc.SelectSingleNode("//" & strTag)
        If objNode IsNot Nothing And TypeOf objNode Is XmlElement Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The first tag is found anywhere in the document, and each following tag must be a direct
    ''' child of the previous one; only the last tag's text is returned. For example, ("PortCFG",
    ''' "USB", "Comm") finds PortCFG, then its USB child, then returns the text of that USB
    ''' element's Comm child. With a single tag the loop never reads text, so the result is an empty
    ''' string.
    ''' </summary>
    Private Function ReadTag(ByVal ParamArray strTags() As String) As String
        Dim sw As New StringWriter
        Dim objNode As XmlNode = xmlDoc.SelectSingleNode("//" & strTags(0))
        If (objNode IsNot Nothing And TypeOf objNode Is XmlElement) Then
            Dim i As UInt32 = 0
            For Each strTAG As String In strTags
                If i > 0 Then
                    Dim objSubNode As XmlNode = objNode.SelectSingleNode(strTags(i))
                    If (objSubNode IsNot Nothing And TypeOf objSubNode Is XmlElement) Then
                        ' The last tag supplies the text, and every tag before it only moves
                        ' objNode one level down.
                        If i = UBound(strTags) Then
                            sw.WriteLine(objSubNode.InnerText)
                        Else
                            objNode = objSubNode
                        End If
                    Else
                        ' A missing child gives Nothing, while a missing first tag falls through
                        ' to the empty-string result below, so callers see two different values
                        ' for "not found".
                        sw.Close()
                        Return Nothing
                    End If
                End If
                i = i + 1
            Next
        End If
        sw.Close()
        ' Trim removes the line break that WriteLine added, along with any whitespace around the
        ' element text.
        Return sw.ToString.Trim
    End Function

    ''' <summary>
    ''' Because the array is passed ByRef, the caller's array is changed in place and the same array
    ''' is returned.
    ''' </summary>
    Private Function EditArr(ByRef arrEdit() As String, ByVal EditIndex As Integer, ByVal strEdit As String) As String()
        arrEdit(EditIndex) = strEdit
        Return arrEdit
    End Function

    ''' <summary>
    ''' WriteString escapes characters such as "&lt;" and "&amp;". The caller must already have the
    ''' writer inside an open element, or the document root, for this to nest correctly.
    ''' </summary>
    Private Sub AddXmlNode(ByVal strElement As String, ByVal strText As String)
        With xtw1
            .WriteStartElement(strElement)
            .WriteString(strText)
            .WriteEndElement()
        End With
    End Sub

    Public Function SaveInitialFile(ByVal PathInitialFile As String) As Boolean
        Try
            ' Creates the file, or overwrites an existing one, before anything is written.
            xtw1 = New XmlTextWriter(PathInitialFile, System.Text.Encoding.UTF8)
            Try
                With xtw1
                    .Formatting = Formatting.Indented
                    .Indentation = 4

                    Dim i As Int32
                    Dim strRecp As String

                    ' The True argument marks the XML declaration standalone.
                    .WriteStartDocument(True)
                    .WriteStartElement("ZALDEDOR")

                    .WriteStartElement("HeaderFile")
                    AddXmlNode("Product", clsDataINI.Product)
                    AddXmlNode("ModuleVersion", "1.0")
                    AddXmlNode("FileType", "Initial")
                    AddXmlNode("FileVersion", "1.1")
                    .WriteEndElement()

                    .WriteStartElement("Alarm_New_Message")
                    AddXmlNode("Sound", IIf(My.Forms.frmMain.tsmiSound.Checked, "Enable", "Disable"))
                    AddXmlNode("BalloonTip", IIf(My.Forms.frmMain.tsmiBall.Checked, "Enable", "Disable"))
                    .WriteEndElement()

                    .WriteStartElement("PortCFG")
                    AddXmlNode("TypeCon", Me.TypCon.ToString)

                    ' Only the serial port's timeout is written, and LoadInitialFile copies that
                    ' one value into both ports.
                    AddXmlNode("TMOut", Me.m_Serial.TMOut.ToString)

                    ' USBComm sits inside the USB block, so it is read back with the path
                    ' "PortCFG", "USB", "USBComm".
                    .WriteStartElement("USB")
                    With Me.m_USB
                        AddXmlNode("USBComm", Me.USBComm)
                        AddXmlNode("isAutoBaudRate", .isAutoBaudStr)
                        AddXmlNode("Comm", .Comm.ToString)
                        ' The Direct getter returns the enum ordinal, and casting it back to the
                        ' enum makes ToString write the member name. For example, ordinal 5 is
                        ' written as "_115200", which ReadPortTag can parse back.
                        AddXmlNode("BaudRate", CType(.BaudRate(clsPortConfig.enmMode.Direct), clsPortConfig.enmBaudRate).ToString)
                        AddXmlNode("DataBit", CType(.DataBit(clsPortConfig.enmMode.Direct), clsPortConfig.enmDataLength).ToString)
                        AddXmlNode("Parity", .Parity.ToString)
                        AddXmlNode("StopBit", CType(.StopBit(clsPortConfig.enmMode.Direct), clsPortConfig.enmStopBit).ToString)
                        AddXmlNode("Flow", CType(.Flow(clsPortConfig.enmMode.Direct), clsPortConfig.enmFlow).ToString)
                    End With
                    .WriteEndElement()

                    .WriteStartElement("SerialPort")
                    With Me.m_Serial
                        AddXmlNode("isAutoBaudRate", .isAutoBaudStr)
                        AddXmlNode("Comm", .Comm.ToString)
                        AddXmlNode("BaudRate", CType(.BaudRate(clsPortConfig.enmMode.Direct), clsPortConfig.enmBaudRate).ToString)
                        AddXmlNode("DataBit", CType(.DataBit(clsPortConfig.enmMode.Direct), clsPortConfig.enmDataLength).ToString)
                        AddXmlNode("Parity", .Parity.ToString)
                        AddXmlNode("StopBit", CType(.StopBit(clsPortConfig.enmMode.Direct), clsPortConfig.enmStopBit).ToString)
                        AddXmlNode("Flow", CType(.Flow(clsPortConfig.enmMode.Direct), clsPortConfig.enmFlow).ToString)
                    End With
                    .WriteEndElement()
                    ' The second end call closes PortCFG, so DataPath below becomes a direct child
                    ' of the root.
                    .WriteEndElement()

                    AddXmlNode("DataPath", Data.DataPath)

                    .WriteStartElement("Recipient")
                    AddXmlNode("Number_of_Recipient", Data.Recps.Count.ToString)

                    ' Order is a zero-based index that LoadInitialFile looks up one by one. Two
                    ' recipients are written with Order 0 and 1 and a count of "2".
                    i = 0
                    For Each strRecp In Data.Recps
                        .WriteStartElement("Recp")
                        .WriteAttributeString("Order", i.ToString())
                        AddXmlNode("Phone", strRecp)
                        .WriteEndElement()

                        i += 1
                    Next
                    .WriteEndElement()

                    .WriteEndElement()
                End With

                Return True
            Catch ex As Exception
                Return False
            Finally
                ' Closing here flushes and releases the file even when a write throws part way
                ' through.
                xtw1.Close()
            End Try
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads back all that SaveInitialFile writes: the alert options into the main form's menu, the
    ''' connection type and both port settings, DataPath and the recipient list. Returns False when the
    ''' file can't be loaded, its header isn't this program's settings file, or a value can't be read.
    ''' </summary>
    Public Function LoadInitialFile(ByVal PathInitialFile As String) As Boolean
        Try
            If Not LoadFileXML(PathInitialFile) Then Return False
            ' OrElse stops at the first failed test. A FileVersion newer than 1.1 is refused, and
            ' parsing it with f_Cul reads "1.1" with a period as the decimal separator whatever
            ' the user's regional settings.
            If Not IsAvaliableTag("ZALDEDOR") OrElse ReadTag("ZALDEDOR", "HeaderFile", "Product") <> Product _
               OrElse ReadTag("ZALDEDOR", "HeaderFile", "FileType") <> "Initial" _
               OrElse Double.Parse(ReadTag("ZALDEDOR", "HeaderFile", "FileVersion"), clsFunc.f_Cul) > 1.1 Then
                MessageBox.Show("This file isn't " & Product & " initial file.", "Warning - " & My.Forms.frmMain.ProgramName, _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            ' The alert block is found by the "//" search, so no root tag is needed in this path.
            My.Forms.frmMain.tsmiSound.Checked = (ReadTag("Alarm_New_Message", "Sound") = "Enable")
            My.Forms.frmMain.tsmiBall.Checked = (ReadTag("Alarm_New_Message", "BalloonTip") = "Enable")
            ' Enum.Parse needs an exact member name. If it throws, the values already assigned
            ' above, such as the menu check states, stay changed while the method returns False.
            Me.TypCon = [Enum].Parse(GetType(enmTypCon), ReadTag("PortCFG", "TypeCon"))
            Me.USBComm = ReadTag("PortCFG", "USB", "USBComm")
            ReadPortTag(Me.m_USB, "USB")
            ReadPortTag(Me.m_Serial, "SerialPort")
            ' One stored timeout is applied to both ports.
            Me.m_USB.TMOut = Integer.Parse(ReadTag("PortCFG", "TMOut"))
            Me.m_Serial.TMOut = Me.m_USB.TMOut

            Data.DataPath = ReadTag("ZALDEDOR", "DataPath")
            ' The list is cleared first so that a load replaces the recipients instead of adding
            ' to them.
            Data.Recps.Clear()
            For i As Integer = 0 To Integer.Parse(ReadTag("ZALDEDOR", "Recipient", "Number_of_Recipient")) - 1
                ' The predicate picks the Recp element whose Order attribute equals i. If the
                ' count is larger than the number of Recp elements, ReadTag returns Nothing and
                ' that Nothing is added to the list.
                Data.Recps.Add(ReadTag("ZALDEDOR", "Recipient", "Recp[@Order='" & i.ToString & "']", "Phone"))
            Next
            Return True
        Catch ex As Exception
            MessageBox.Show("Error! " & "Func LoadInitialFile: " & vbCrLf & "Filename: " & PathInitialFile & vbCrLf & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The values stand in the file as enum names, such as "_115200".
    ''' </summary>
    Private Sub ReadPortTag(ByVal objPort As clsPortConfig, ByVal strBlock As String)
        ' clsPortConfig is a class, so the values set here change the caller's port object even
        ' though it is passed ByVal.
        With objPort
            .isAutoBaudRate = (ReadTag("PortCFG", strBlock, "isAutoBaudRate") = "Enable")
            .Comm = Byte.Parse(ReadTag("PortCFG", strBlock, "Comm"))
            .BaudRate(clsPortConfig.enmMode.Direct) = [Enum].Parse(GetType(clsPortConfig.enmBaudRate), ReadTag("PortCFG", strBlock, "BaudRate"))
            .DataBit(clsPortConfig.enmMode.Direct) = [Enum].Parse(GetType(clsPortConfig.enmDataLength), ReadTag("PortCFG", strBlock, "DataBit"))
            .Parity = [Enum].Parse(GetType(clsPortConfig.enmParity), ReadTag("PortCFG", strBlock, "Parity"))
            .StopBit(clsPortConfig.enmMode.Direct) = [Enum].Parse(GetType(clsPortConfig.enmStopBit), ReadTag("PortCFG", strBlock, "StopBit"))
            .Flow(clsPortConfig.enmMode.Direct) = [Enum].Parse(GetType(clsPortConfig.enmFlow), ReadTag("PortCFG", strBlock, "Flow"))
        End With
    End Sub

    ''' <summary>
    ''' Each port starts with the defaults set by clsPortConfig.SetNewConfig, and the connection
    ''' type starts as Serial.
    ''' </summary>
    Public Sub New()
        xmlDoc = New XmlDocument
        m_TypCon = enmTypCon.Serial
        m_Serial = New clsPortConfig
        m_USB = New clsPortConfig
    End Sub
#End Region

#Region "Field"
    Enum enmTypCon
        USB
        Serial
    End Enum

    Public Property Serial() As clsPortConfig
        Get
            Return m_Serial
        End Get
        Set(ByVal value As clsPortConfig)
            m_Serial = value
        End Set
    End Property

    Public Property USB() As clsPortConfig
        Get
            Return m_USB
        End Get
        Set(ByVal value As clsPortConfig)
            m_USB = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the port that matches the current connection type; an enmTypCon value outside the
    ''' two named members returns Nothing.
    ''' </summary>
    Public ReadOnly Property portUse() As clsPortConfig
        Get
            Select Case m_TypCon
                Case enmTypCon.Serial
                    Return m_Serial
                Case enmTypCon.USB
                    Return m_USB
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

    Public Property USBComm() As String
        Get
            Return m_USBComm
        End Get
        Set(ByVal value As String)
            m_USBComm = value
        End Set
    End Property

    Public Property TypCon() As enmTypCon
        Get
            Return m_TypCon
        End Get
        Set(ByVal value As enmTypCon)
            m_TypCon = value
        End Set
    End Property
#End Region

End Class
