' Keeps a fixed table of 301 wheel mappings, each a PearlAttrBank holding bank, wheel, channel
' type, attribute and inversion, and reads and writes it as XML: Wheel elements under a Mapping
' root. Load must run first: it fills every slot with defaults and then overlays the values found
' in the file. Save refuses to write while slot 0 is still empty. Enum values travel through the
' file as one-letter codes, converted by the Short properties of PearlAttrBank, so Save writes the
' same form Load reads back.
Imports System.IO
Imports System.Xml
Imports Weltezo.Personality
Imports Weltezo.General.ExceptionHandling
Imports System.Text

Public Class PearlMappingCls

    ''' <summary>
    ''' One slot of the mapping table; the Short properties convert each field to and from the text
    ''' written in the XML file.
    ''' </summary>
    Public Class PearlAttrBank
        ''' <summary>
        ''' Each value is also the position of its letter code in PearlAttributeTypeConvert, so the
        ''' numbering and that array must change together.
        ''' </summary>
        Public Enum PearlAttributesType As Integer

            Dimmer = 0
            Shutter = 1
            Pan = 2
            Tilt = 3
            Colour_1 = 4
            Colour_2 = 5
            CMix_Cyan = 6
            CMix_Yellow = 7
            CMix_Magenta = 8
            Gobo_1 = 9
            Gobo_1_Rotate = 10
            Gobo_2 = 11
            Gobo_2_Rotate = 12
            Iris = 13
            Focus = 14
            Zoom = 15
            Prism = 16
            Frost = 17
            Effect_Rotate = 18
            Uncategorized = 19
            CMix_Red = 20
            CMix_Green = 21
            CMix_Blue = 22

        End Enum

        ''' <summary>
        ''' Values index PearlChannelTypeConvert, so 0, 1 and 2 pair with "H", "L" and "I".
        ''' </summary>
        Public Enum PearlChannelType As Integer

            HTP = 0
            LTP = 1
            Instant = 2

        End Enum

        ''' <summary>
        ''' Load sets Wheel to 0 by default, which matches neither named member.
        ''' </summary>
        Public Enum PearlWheelType As Integer
            A = 1
            B = 2
        End Enum

        Private _Bank As Integer
        ''' <summary>
        ''' Browsable(False) hides a property from a PropertyGrid, leaving only Channel, Inverted
        ''' and Attribute visible there.
        ''' </summary>
        <ComponentModel.Browsable(False)> _
        Public Property Bank() As Integer

            Get
                Return _Bank
            End Get
            Set(value As Integer)
                _Bank = value
            End Set
        End Property

        Private _Wheel As PearlWheelType
        <ComponentModel.Browsable(False)> _
        Public Property Wheel() As PearlWheelType
            Get
                Return _Wheel
            End Get
            Set(value As PearlWheelType)
                _Wheel = value
            End Set
        End Property
        Private _Channel As PearlChannelType
        Public Property Channel() As PearlChannelType
            Get
                Return _Channel
            End Get
            Set(value As PearlChannelType)
                _Channel = value
            End Set
        End Property
        <ComponentModel.Browsable(False)> _
        Public Property ChannelShort() As String
            Get
                Return PearlChannelTypeConvert(_Channel)
            End Get
            Set(value As String)
                ' Looks up the code's position, e.g. "L" gives 1, which is LTP; an unknown code
                ' leaves the current channel as it was.
                Dim ind As Integer = Array.IndexOf(PearlChannelTypeConvert, value)
                If ind >= 0 Then
                    _Channel = ind
                End If

            End Set
        End Property
        Private _Inverted As Boolean
        Public Property Inverted() As Boolean
            Get
                Return _Inverted
            End Get
            Set(value As Boolean)
                _Inverted = value
            End Set
        End Property
        <ComponentModel.Browsable(False)> _
        Public Property InvertedShort() As String
            Get
                ' Written as "I" or "N"; the setter treats any text other than "I", not only "N",
                ' as not inverted.
                Return IIf(_Inverted, "I", "N")
            End Get
            Set(value As String)
                _Inverted = IIf(value = "I", True, False)
            End Set
        End Property
        Private _Attribute As PearlAttributesType
        Public Property Attribute() As PearlAttributesType
            Get
                Return _Attribute
            End Get
            Set(value As PearlAttributesType)
                _Attribute = value
            End Set
        End Property


        ''' <summary>
        ''' The position of each code equals its PearlAttributesType value, e.g. "H" at 0 is Dimmer
        ''' and "0" at 19 is Uncategorized.
        ''' </summary>
        Private ReadOnly PearlAttributeTypeConvert() As String = New String() {"H", "O", "E", "F", "A", "N", "B", "D", "C", "I", "K", "J", "M", "G", _
                                                                         "L", "Q", "P", "S", "R", "0", "T", "U", "V"}
        Private ReadOnly PearlChannelTypeConvert() As String = New String() {"H", "L", "I"}
        ''' <summary>
        ''' Shared by every instance; it maps names to attribute numbers. Prism and Effect both give
        ''' 16, Effect_Rot and Prism_Rot both give 18, and no name gives 19.
        ''' </summary>
        Public Shared AttrIndDict As New Dictionary(Of String, Integer)
        Public Shared AttrIndDictInit As Boolean
        Public Shared Sub initAttributeIndexDict()
            ' The flag turns repeat calls into no-ops, because Dictionary.Add throws on a key that
            ' is already present.
            If AttrIndDictInit = False Then
                AttrIndDict.Add("Dimmer", 0)
                AttrIndDict.Add("Shutter", 1)
                AttrIndDict.Add("Pan", 2)
                AttrIndDict.Add("Tilt", 3)
                AttrIndDict.Add("Colour1", 4)
                AttrIndDict.Add("Colour2", 5)
                AttrIndDict.Add("Cyan", 6)
                AttrIndDict.Add("Yellow", 7)
                AttrIndDict.Add("Magenta", 8)
                AttrIndDict.Add("Gobo1", 9)
                AttrIndDict.Add("Gobo1Rot", 10)
                AttrIndDict.Add("Gobo2", 11)
                AttrIndDict.Add("Gobo2Rot", 12)
                AttrIndDict.Add("Iris", 13)
                AttrIndDict.Add("Focus", 14)
                AttrIndDict.Add("Zoom", 15)
                AttrIndDict.Add("Prism", 16)
                AttrIndDict.Add("Effect", 16)
                AttrIndDict.Add("Frost", 17)
                AttrIndDict.Add("Effect_Rot", 18)
                AttrIndDict.Add("Prism_Rot", 18)
                AttrIndDict.Add("Red", 20)
                AttrIndDict.Add("Green", 21)
                AttrIndDict.Add("Blue", 22)
                AttrIndDictInit = True
            End If

        End Sub
        <ComponentModel.Browsable(False)> _
        Public Property AttributeShort() As String
            Get
                Return PearlAttributeTypeConvert(_Attribute)
            End Get
            Set(value As String)
                ' "E" is found at position 2 and sets Pan; a code that is not found gives -1,
                ' which the next line replaces with Uncategorized.
                _Attribute = Array.IndexOf(PearlAttributeTypeConvert, value)
                If _Attribute = -1 Then Attribute = PearlAttributesType.Uncategorized
            End Set
        End Property

        ''' <summary>
        ''' CChar keeps the first character of the one-letter code; values outside 0 to 22 throw on
        ''' the array access.
        ''' </summary>
        Public Function AttrShortFromAttribute(attribute As Integer) As Char
            Return CChar(PearlAttributeTypeConvert(attribute))
        End Function
    End Class

    ''' <summary>
    ''' An upper bound of 300 gives 301 slots, all Nothing until Load fills them.
    ''' </summary>
    Private _Mapping(300) As PearlAttrBank

    Public Sub New()

    End Sub
    Default Public Property Mapping(ByVal Index As Integer) As PearlAttrBank

        Get
            ' An index outside the table is sent to slot 0 instead of throwing; the setter below
            ' does the same.
            If Index < 0 Or Index >= _Mapping.Length Then Index = 0
            Return _Mapping(Index)
        End Get
        Set(ByVal value As PearlAttrBank)
            If Index < 0 Or Index >= _Mapping.Length Then Index = 0
            _Mapping(Index) = value
        End Set

    End Property

    Public ReadOnly Property Length() As Integer
        Get
            Return _Mapping.Length
        End Get

    End Property
    Public Sub Load(ByVal MappingFile As FileInfo)

        Dim xmlDoc As XmlDocument
        Dim nodes As XmlNodeList
        Dim node As XmlNode
        Dim index As Integer

        ' Defaults go in first, so they remain in any slot the file does not mention, and in the
        ' whole table when the file is missing or cannot be parsed.
        For index = 0 To _Mapping.Length - 1
            _Mapping(index) = New PearlAttrBank
            _Mapping(index).Bank = 0
            _Mapping(index).Wheel = 0
            _Mapping(index).Channel = PearlAttrBank.PearlChannelType.LTP
            _Mapping(index).Attribute = PearlAttrBank.PearlAttributesType.Uncategorized
            _Mapping(index).Inverted = False
        Next
        If MappingFile.Exists Then

            xmlDoc = New XmlDocument

            ' On a parse failure the error is logged and shown, and the method returns with the
            ' defaults already in place.
            Try
                xmlDoc.Load(MappingFile.FullName)
            Catch ex As Exception
                ExceptionManager.LogException(ex, TraceEventType.Error)
                MsgBox("An error occured while trying to load the XML File '" & MappingFile.Name & "'" & Chr(13) & Chr(10) & _
             "The file is unreadable and returned the following error:" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
             ex.Message, MsgBoxStyle.Exclamation, "Loading Pearl Map")
                Exit Sub
            End Try
            nodes = xmlDoc.SelectNodes("Mapping/Wheel")

            For Each node In nodes
                ' Wheel elements without an Index are skipped. Attribute text is converted to
                ' Integer implicitly, so non-numeric text throws. The index goes straight into the
                ' array, so a value outside 0 to 300 throws instead of being sent to slot 0 as the
                ' Mapping property does.
                If (Not node.Attributes("Index") Is Nothing) Then
                    index = node.Attributes("Index").Value
                    ' Each field changes only when its attribute is present; absent ones keep the
                    ' default set above.
                    If Not node.Attributes("Bank") Is Nothing Then _Mapping(index).Bank = node.Attributes("Bank").Value
                    If Not node.Attributes("Wheel") Is Nothing Then _Mapping(index).Wheel = node.Attributes("Wheel").Value
                    If Not node.Attributes("Attribute") Is Nothing Then _Mapping(index).AttributeShort = node.Attributes("Attribute").Value
                    If Not node.Attributes("Channel") Is Nothing Then _Mapping(index).ChannelShort = node.Attributes("Channel").Value
                    If Not node.Attributes("Inverted") Is Nothing Then _Mapping(index).InvertedShort = node.Attributes("Inverted").Value
                End If
            Next
        Else
            MsgBox("Pearl Mapping file could not be found. Using Default Mapping values.", MsgBoxStyle.OkOnly, "Loading Pearl Map")

        End If

    End Sub

    Public Function Save(ByVal MappingFile As FileInfo) As Boolean

        ' Slot 0 is Nothing only until Load has run. This branch shows a message and then reaches
        ' End Function, so the caller gets the default False.
        If _Mapping(0) Is Nothing Then
            MsgBox("No mapping has been defined." & " Please create a fixture first.", MsgBoxStyle.OkOnly, "Export Pearl Mapping")
        ElseIf (MappingFile.Exists() AndAlso (MappingFile.Attributes() And FileAttributes.ReadOnly) = FileAttributes.ReadOnly) Then

            MsgBox("Unable to save the personality." & " File is Read Only.", MsgBoxStyle.Exclamation, "Saving Personality File")
            Return False

        Else

            Dim xmlWr As XmlTextWriter

            ' Creates the file or overwrites it in ISO-8859-1; the writer is not inside a Try, so
            ' I/O errors reach the caller.
            xmlWr = New XmlTextWriter(MappingFile.FullName, System.Text.Encoding.GetEncoding("iso-8859-1"))
            xmlWr.Namespaces = False
            xmlWr.Formatting = Formatting.Indented

            xmlWr.WriteStartDocument()
            xmlWr.WriteStartElement("Mapping")
            ' Writes every slot, defaults included, so the file always holds 301 Wheel elements,
            ' e.g. Index="5" Bank="0" Wheel="0" Channel="L" Attribute="0" Inverted="N" for an
            ' untouched slot.
            For index = 0 To _Mapping.Length - 1

                xmlWr.WriteStartElement("Wheel")
                xmlWr.WriteAttributeString("Index", index)
                xmlWr.WriteAttributeString("Bank", _Mapping(index).Bank)
                xmlWr.WriteAttributeString("Wheel", _Mapping(index).Wheel)
                xmlWr.WriteAttributeString("Channel", _Mapping(index).ChannelShort)
                xmlWr.WriteAttributeString("Attribute", _Mapping(index).AttributeShort)
                xmlWr.WriteAttributeString("Inverted", _Mapping(index).InvertedShort)
                xmlWr.WriteEndElement() ' Wheel

            Next
            xmlWr.WriteEndElement() ' Mapping
            xmlWr.WriteEndDocument()
            ' Close flushes the writer and releases the file before True is returned.
            xmlWr.Close()
            Return True

        End If

    End Function

End Class
