Imports Skyrim_NPC_Editor.clsTES5Mod

''' <summary>
''' Reads and writes plugin data through the shared TES5ModStream, converting numbers with
''' BitConverter in the machine's byte order; every method works at the stream's current position,
''' so callers must place the stream and call methods in the order the bytes lie in the file.
''' </summary>
Public Class clsTES5ModFile
    ''' <summary>
    ''' Must be opened and assigned before any method runs; all read, write and Get methods share
    ''' and advance its Position.
    ''' </summary>
    Public TES5ModStream As IO.FileStream
    ''' <summary>
    ''' Set by GetTES4Record from the header's flag &amp;H80: a localized file holds string IDs in FULL.
    ''' </summary>
    Public Localized As Boolean

#Region "Reading Functions"
    ''' <summary>
    ''' Maps the unsigned byte 0..255 onto -128..127, e.g. 200 becomes 200 - 256 = -56.
    ''' </summary>
    Public Function ReadSByte() As SByte
        Dim Value As Integer = TES5ModStream.ReadByte
        Return CSByte(If(Value > 127, Value - 256, Value))
    End Function
    Public Function ReadByte() As Byte
        Return CByte(TES5ModStream.ReadByte)
    End Function
    ''' <summary>
    ''' Length 0 makes the bound Length - 1 widen to Long -1, which gives an empty array.
    ''' </summary>
    Public Function ReadBytes(ByVal Length As UInt32) As Byte()
        Dim Result(Length - 1) As Byte
        TES5ModStream.Read(Result, 0, Length)
        Return Result
    End Function
    ''' <summary>
    ''' Each byte becomes the character with that code (0..255); no text encoding is applied.
    ''' </summary>
    Public Function ReadChar() As Char
        Return Convert.ToChar(TES5ModStream.ReadByte)
    End Function
    ''' <summary>
    ''' The fixed-size readers below each take exactly 2, 4 or 8 bytes and convert them with
    ''' BitConverter, so they match the writers in the next region.
    ''' </summary>
    Public Function ReadShort() As Int16
        Dim Data(1) As Byte
        TES5ModStream.Read(Data, 0, 2)
        Return BitConverter.ToInt16(Data, 0)
    End Function
    Public Function ReadUShort() As UInt16
        Dim Data(1) As Byte
        TES5ModStream.Read(Data, 0, 2)
        Return BitConverter.ToUInt16(Data, 0)
    End Function
    Public Function ReadInteger() As Int32
        Dim Data(3) As Byte
        TES5ModStream.Read(Data, 0, 4)
        Return BitConverter.ToInt32(Data, 0)
    End Function
    Public Function ReadUInteger() As UInt32
        Dim Data(3) As Byte
        TES5ModStream.Read(Data, 0, 4)
        Return BitConverter.ToUInt32(Data, 0)
    End Function
    Public Function ReadLong() As Int64
        Dim Data(7) As Byte
        TES5ModStream.Read(Data, 0, 8)
        Return BitConverter.ToInt64(Data, 0)
    End Function
    Public Function ReadULong() As UInt64
        Dim Data(7) As Byte
        TES5ModStream.Read(Data, 0, 8)
        Return BitConverter.ToUInt64(Data, 0)
    End Function
    ''' <summary>
    ''' A four-character signature such as "TES4", "GRUP", "NPC_" or a field type; one byte per
    ''' character.
    ''' </summary>
    Public Function ReadType() As String
        Dim Result As String = ""
        For I As Integer = 0 To 3
            Result &= Convert.ToChar(TES5ModStream.ReadByte)
        Next
        Return Result
    End Function
    Public Function ReadSingle() As Single
        Dim Data(3) As Byte
        TES5ModStream.Read(Data, 0, 4)
        Return BitConverter.ToSingle(Data, 0)
    End Function
    ''' <summary>
    ''' A one-byte length prefix limits the text to 255 characters; a prefix of 0 returns an empty
    ''' string.
    ''' </summary>
    Public Function ReadShortString() As String
        Dim Result As String = ""
        Dim StringLength As Integer = Convert.ToInt32(TES5ModStream.ReadByte)
        For I As Integer = 0 To StringLength - 1 Step 1
            Result &= Convert.ToChar(TES5ModStream.ReadByte)
        Next
        Return Result
    End Function
    ''' <summary>
    ''' Four-byte unsigned length prefix; for a length of 0, Length - 1 widens to Long -1, so the
    ''' loop does not run and "" is returned.
    ''' </summary>
    Public Function ReadString() As String
        Dim Result As String = ""
        Dim Data(3) As Byte
        TES5ModStream.Read(Data, 0, 4)
        Dim Length As UInt32 = BitConverter.ToUInt32(Data, 0)
        For I As Integer = 0 To (Length - 1) Step 1
            Result &= Convert.ToChar(TES5ModStream.ReadByte)
        Next
        Return Result
    End Function

    ''' <summary>
    ''' The zero terminator is consumed but not added to the result, so the stream ends just past
    ''' it.
    ''' </summary>
    Public Function ReadZString() As String
        Dim Data As Byte
        Dim Result As String = ""
        Data = CByte(TES5ModStream.ReadByte)
        While Data <> 0
            Result &= Convert.ToChar(Data)
            Data = CByte(TES5ModStream.ReadByte)
        End While
        Return Result
    End Function
    ''' <summary>
    ''' Only byte 10 ends the line; it is consumed and dropped, while a preceding byte 13 stays in
    ''' the text.
    ''' </summary>
    Public Function ReadLine() As String
        Dim Data As Byte
        Dim Result As String = ""
        Data = CByte(TES5ModStream.ReadByte)
        While Data <> 10
            Result &= Convert.ToChar(Data)
            Data = CByte(TES5ModStream.ReadByte)
        End While
        Return Result
    End Function

    ''' <summary>
    ''' Reads a field of the header record from TES5ModStream: four-character type, two-byte size,
    ''' then a payload decoded by type.
    ''' </summary>
    Public Function ReadTES4Field() As clsField
        Dim Result As New clsField
        Result.FieldType = ReadType()
        Result.Size = ReadUShort()
        ' For the decoded types the bytes consumed come from the payload's own layout, not from
        ' Size (CNAM/SNAM/MAST stop at the terminator, DATA takes 8, INTV 4, HEDR 12), so Size
        ' must agree for the next field to start in the right place.
        Select Case Result.FieldType
            Case "CNAM", "SNAM", "MAST"
                Result.Data = ReadZString()
            Case "DATA"
                Result.Data = ReadULong()
            Case "INTV"
                Result.Data = ReadUInteger()
            Case "HEDR"
                Result.Data = New clsHEDR
                Result.Data.Version = ReadSingle()
                Result.Data.RecordCount = ReadInteger()
                Result.Data.Unknown = ReadUInteger()
            Case Else
                ' Unknown types are kept as raw Size bytes, so WriteTES4Field can write them back
                ' unchanged.
                Result.Data = New Byte(Result.Size - 1) {}
                TES5ModStream.Read(Result.Data, 0, Result.Size)
        End Select
        Return Result
    End Function

    ''' <summary>
    ''' Reads one field from a decoded record body held in SourceStream, not from TES5ModStream; the
    ''' header is the same four-character type plus two-byte size.
    ''' </summary>
    Public Function ReadNPCField(ByVal SourceStream As IO.MemoryStream) As clsField
        Dim Data() As Byte
        Dim Result As New clsField
        Result.FieldType = ""
        For I As Integer = 0 To 3
            Result.FieldType &= Convert.ToChar(SourceStream.ReadByte)
        Next
        ReDim Data(1)
        SourceStream.Read(Data, 0, 2)
        Result.Size = BitConverter.ToUInt16(Data, 0)

        ' Without the localized flag, FULL holds its text, read as EDID is.
        Select Case If(Result.FieldType = "FULL" AndAlso Not Localized, "EDID", Result.FieldType)
            ' Text read up to its zero terminator; Size is not consulted.
            Case "EDID"
                Result.Data = ""
                Dim NextChar As Byte = CByte(SourceStream.ReadByte)
                While NextChar <> 0
                    Result.Data &= Convert.ToChar(NextChar)
                    NextChar = CByte(SourceStream.ReadByte)
                End While
            ' NAM5 holds a two-byte signed value.
            Case "NAM5"
                ReDim Data(1)
                SourceStream.Read(Data, 0, 2)
                Result.Data = BitConverter.ToInt16(Data, 0)
            ' Four-byte unsigned values; FULL lands here only when Localized is set, so it then
            ' holds a string ID instead of text.
            Case "FULL", "RNAM", "SPCT", "SPLO", "SCRI", "COCT", "PKID", "CNAM", "PNAM", "VTCK", "HCLF", "ZNAM", "DOFT", "SOFT", "CRIF", "FTST"
                ReDim Data(3)
                SourceStream.Read(Data, 0, 4)
                Result.Data = BitConverter.ToUInt32(Data, 0)
            ' Four-byte signed values.
            Case "NAM6", "NAM7", "NAM8"
                ReDim Data(3)
                SourceStream.Read(Data, 0, 4)
                Result.Data = BitConverter.ToInt32(Data, 0)
            ' Eight bytes in order: four-byte ID, one-byte Rank, three Flags bytes.
            Case "SNAM"
                Result.Data = New clsSNAM
                ReDim Data(3)
                SourceStream.Read(Data, 0, 4)
                Result.Data.ID = BitConverter.ToUInt32(Data, 0)
                Result.Data.Rank = SourceStream.ReadByte
                Result.Data.Flags = New Byte(2) {}
                SourceStream.Read(Result.Data.Flags, 0, 3)
            ' Eight bytes: four-byte unsigned ID followed by four-byte signed Count.
            Case "CNTO"
                Result.Data = New clsCNTO
                ReDim Data(3)
                SourceStream.Read(Data, 0, 4)
                Result.Data.ID = BitConverter.ToUInt32(Data, 0)
                ReDim Data(3)
                SourceStream.Read(Data, 0, 4)
                Result.Data.Count = BitConverter.ToInt32(Data, 0)
            ' Anything else stays as Size raw bytes so WriteNPCField can copy it back byte for
            ' byte.
            Case Else
                Result.Data = New Byte(Result.Size - 1) {}
                SourceStream.Read(Result.Data, 0, Result.Size)
        End Select
        Return Result
    End Function
    ''' <summary>
    ''' Same field layout as ReadNPCField, but only EDID is decoded as text; every other type is
    ''' kept as raw bytes, so it suits records of any type.
    ''' </summary>
    Public Function ReadGenericField(ByVal SourceStream As IO.MemoryStream) As clsField
        Dim Data() As Byte
        Dim Result As New clsField
        Result.FieldType = ""
        For I As Integer = 0 To 3
            Result.FieldType &= Convert.ToChar(SourceStream.ReadByte)
        Next
        ReDim Data(1)
        SourceStream.Read(Data, 0, 2)
        Result.Size = BitConverter.ToUInt16(Data, 0)

        Select Case Result.FieldType
            Case "EDID"
                Result.Data = ""
                Dim NextChar As Byte = CByte(SourceStream.ReadByte)
                While NextChar <> 0
                    Result.Data &= Convert.ToChar(NextChar)
                    NextChar = CByte(SourceStream.ReadByte)
                End While
            Case Else
                Result.Data = New Byte(Result.Size - 1) {}
                SourceStream.Read(Result.Data, 0, Result.Size)
        End Select
        Return Result
    End Function
#End Region

#Region "Writing Functions"
    ''' <summary>
    ''' GetBytes(CShort) yields two bytes; writing only the first keeps the low byte on a
    ''' little-endian machine, e.g. -56 becomes &amp;HFFC8 and C8 (200) is written.
    ''' </summary>
    Public Sub WriteSByte(ByVal Target As SByte)
        Dim OutputBytes() As Byte = BitConverter.GetBytes(CShort(Target))
        TES5ModStream.Write(OutputBytes, 0, 1)
    End Sub
    Public Sub WriteByte(ByVal Target As Byte)
        TES5ModStream.WriteByte(Target)
    End Sub
    ''' <summary>
    ''' Convert.ToByte throws OverflowException for character codes above 255.
    ''' </summary>
    Public Sub WriteChar(ByVal Target As Char)
        TES5ModStream.WriteByte(Convert.ToByte(Target))
    End Sub
    Public Sub WriteShort(ByVal Target As Short)
        Dim OutputBytes() As Byte = BitConverter.GetBytes(Target)
        TES5ModStream.Write(OutputBytes, 0, OutputBytes.Count)
    End Sub
    Public Sub WriteUShort(ByVal Target As UInt16)
        Dim OutputBytes() As Byte = BitConverter.GetBytes(Target)
        TES5ModStream.Write(OutputBytes, 0, OutputBytes.Count)
    End Sub
    Public Sub WriteInteger(ByVal Target As Int32)
        Dim OutputBytes() As Byte = BitConverter.GetBytes(Target)
        TES5ModStream.Write(OutputBytes, 0, OutputBytes.Count)
    End Sub
    Public Sub WriteUInteger(ByVal Target As UInt32)
        Dim OutputBytes() As Byte = BitConverter.GetBytes(Target)
        TES5ModStream.Write(OutputBytes, 0, OutputBytes.Count)
    End Sub
    Public Sub WriteULong(ByVal Target As UInt64)
        Dim OutputBytes() As Byte = BitConverter.GetBytes(Target)
        TES5ModStream.Write(OutputBytes, 0, OutputBytes.Count)
    End Sub
    Public Sub WriteSingle(ByVal Target As Single)
        Dim OutputBytes() As Byte = BitConverter.GetBytes(Target)
        TES5ModStream.Write(OutputBytes, 0, OutputBytes.Count)
    End Sub
    ''' <summary>
    ''' Convert.ToByte throws OverflowException for text longer than 255 characters, so the one-byte
    ''' prefix cannot wrap; ReadShortString reads this layout back.
    ''' </summary>
    Public Sub WriteShortString(ByVal Target As String)
        TES5ModStream.WriteByte(Convert.ToByte(Target.Length))
        For I As Integer = 0 To Target.Length - 1 Step 1
            TES5ModStream.WriteByte(Convert.ToByte(Target(I)))
        Next
    End Sub
    ''' <summary>
    ''' Target.Length is an Integer, so the prefix is four bytes, matching ReadString.
    ''' </summary>
    Public Sub WriteString(ByVal Target As String)
        Dim OutputBytes() As Byte = BitConverter.GetBytes(Target.Length)
        TES5ModStream.Write(OutputBytes, 0, OutputBytes.Count)
        For I As Integer = 0 To Target.Length - 1 Step 1
            TES5ModStream.WriteByte(Convert.ToByte(Target(I)))
        Next
    End Sub
    ''' <summary>
    ''' Ends the line with byte 10 only, the byte ReadLine stops on.
    ''' </summary>
    Public Sub WriteLine(ByVal Target As String)
        For I As Integer = 0 To Target.Length - 1 Step 1
            TES5ModStream.WriteByte(Convert.ToByte(Target(I)))
        Next
        TES5ModStream.WriteByte(10)
    End Sub
    ''' <summary>
    ''' Writes the terminator that ReadZString stops on; a field's Size must count it, e.g.
    ''' "Default" is 7 characters plus 1 = 8.
    ''' </summary>
    Public Sub WriteZString(ByVal Target As String)
        For I As Integer = 0 To Target.Length - 1 Step 1
            TES5ModStream.WriteByte(Convert.ToByte(Target(I)))
        Next
        TES5ModStream.WriteByte(0)
    End Sub
    ''' <summary>
    ''' Writes exactly the first four characters; a shorter string throws IndexOutOfRangeException.
    ''' </summary>
    Public Sub WriteType(ByVal Target As String)
        For I As Integer = 0 To 3
            TES5ModStream.WriteByte(Convert.ToByte(Target(I)))
        Next
    End Sub
    ''' <summary>
    ''' Mirrors ReadNPCField; Size is written as stored and not recomputed, so it must already match
    ''' the payload.
    ''' </summary>
    Public Sub WriteNPCField(ByVal SourceField As clsField)
        WriteType(SourceField.FieldType)
        WriteUShort(SourceField.Size)
        ' Any String payload is routed to the zero-terminated branch, which covers EDID and a FULL
        ' that was read as text when the file was not localized; without this check a text FULL
        ' would hit the four-byte branch.
        Select Case If(TypeOf SourceField.Data Is String, "EDID", SourceField.FieldType)
            Case "EDID"
                WriteZString(CStr(SourceField.Data))
            Case "NAM5"
                WriteShort(CShort(SourceField.Data))
            Case "FULL", "RNAM", "SPCT", "SPLO", "SCRI", "COCT", "PKID", "CNAM", "PNAM", "VTCK", "HCLF", "ZNAM", "DOFT", "SOFT", "CRIF", "FTST"
                WriteUInteger(CUInt(SourceField.Data))
            Case "NAM6", "NAM7", "NAM8"
                WriteInteger(CInt(SourceField.Data))
            Case "SNAM"
                ' Same eight-byte order that ReadNPCField reads: ID, Rank, then the three Flags
                ' bytes.
                WriteUInteger(CUInt(SourceField.Data.ID))
                WriteByte(CByte(SourceField.Data.Rank))
                WriteByte(CByte(SourceField.Data.Flags(0)))
                WriteByte(CByte(SourceField.Data.Flags(1)))
                WriteByte(CByte(SourceField.Data.Flags(2)))
            Case "CNTO"
                WriteUInteger(CUInt(SourceField.Data.ID))
                WriteInteger(CInt(SourceField.Data.Count))
            ' Raw payloads are written whole, using the array's own length.
            Case Else
                TES5ModStream.Write(CType(SourceField.Data, Byte()), 0, SourceField.Data.Length)
        End Select
    End Sub
    ''' <summary>
    ''' Mirrors ReadTES4Field, choosing the payload layout by field type.
    ''' </summary>
    Public Sub WriteTES4Field(ByVal SourceField As clsField)
        WriteType(SourceField.FieldType)
        WriteUShort(SourceField.Size)
        Select Case SourceField.FieldType
            Case "CNAM", "SNAM", "MAST"
                WriteZString(CStr(SourceField.Data))
            Case "DATA"
                WriteULong(CULng(SourceField.Data))
            Case "INTV"
                WriteUInteger(CUInt(SourceField.Data))
            ' Twelve bytes: Single version, Integer record count, then the unsigned value.
            Case "HEDR"
                WriteSingle(CSng(SourceField.Data.Version))
                WriteInteger(CInt(SourceField.Data.RecordCount))
                WriteUInteger(CUInt(SourceField.Data.Unknown))
            Case Else
                TES5ModStream.Write(CType(SourceField.Data, Byte()), 0, SourceField.Data.Length)
        End Select
    End Sub
#End Region

#Region "Read Structures/Return Structures"
    ''' <summary>
    ''' Position must be just past the 24-byte record header; rejects a size larger than the bytes
    ''' left and a compressed record too short to hold its four-byte decoded-size prefix.
    ''' </summary>
    Private Sub CheckRecordSize(ByVal RecordSize As UInt32, ByVal Compressed As Boolean)
        If RecordSize > TES5ModStream.Length - TES5ModStream.Position OrElse (Compressed AndAlso RecordSize < 4) Then
            Throw New IO.InvalidDataException("Record size exceeds the remaining file data.")
        End If
    End Sub
    ''' <summary>
    ''' Inflates zlib data in 4096-byte chunks until DecodedSize bytes are out or the stream ends,
    ''' e.g. 10000 bytes come as 4096 + 4096 + 1808; an early end returns fewer bytes than
    ''' DecodedSize.
    ''' </summary>
    Private Function UncompressRecord(ByVal Data() As Byte, ByVal DecodedSize As UInteger) As Byte()
        Using Input As New IO.MemoryStream(Data), Decompressor As New Ionic.Zlib.ZlibStream(Input, Ionic.Zlib.CompressionMode.Decompress), Output As New IO.MemoryStream
            Dim Buffer(4095) As Byte
            Dim Remaining As Long = DecodedSize
            While Remaining > 0
                Dim Count As Integer = Decompressor.Read(Buffer, 0, CInt(Math.Min(Buffer.Length, Remaining)))
                If Count <= 0 Then Exit While
                Output.Write(Buffer, 0, Count)
                Remaining -= Count
            End While
            Return Output.ToArray
        End Using
    End Function
    ''' <summary>
    ''' Reads a whole record but keeps only its ID, size and the EDID text for a list entry; because
    ''' the full body is read before scanning, the stream always ends just past the record.
    ''' </summary>
    Public Function GetGenericListItem() As clsListItem
        Dim Result As New clsListItem
        TES5ModStream.Seek(4, IO.SeekOrigin.Current) 'Skip Type
        Result.RecordSize = ReadUInteger() 'Record Size
        ' Flag &H40000 (262144) marks a compressed body.
        Dim Compressed As Boolean = CBool(ReadUInteger() And 262144)
        Result.ID = ReadUInteger()
        ' The 8 skipped bytes are the revision (4) and two two-byte values, completing the 24-byte
        ' header: 4 + 4 + 4 + 4 + 8.
        TES5ModStream.Seek(8, IO.SeekOrigin.Current) 'Skip past rest of Record header
        Dim DecodedSize As UInteger
        Dim Data() As Byte
        CheckRecordSize(Result.RecordSize, Compressed)
        If Compressed Then
            ' A compressed body begins with its four-byte decoded size, which RecordSize counts,
            ' so only RecordSize - 4 bytes are zlib data.
            DecodedSize = ReadUInteger()
            ReDim Data(Result.RecordSize - 4 - 1)
            TES5ModStream.Read(Data, 0, Result.RecordSize - 4)
            Data = UncompressRecord(Data, DecodedSize)
        Else
            DecodedSize = Result.RecordSize
            ReDim Data(Result.RecordSize - 1)
            TES5ModStream.Read(Data, 0, Result.RecordSize)
        End If
        Dim CurrentPosition As UInt32 = 0
        Dim FieldData As New IO.MemoryStream(Data)
        Dim CurrentField As clsField
        ' Walks fields by each one's GetSize; if no EDID turns up, Value is left unset.
        While CurrentPosition < DecodedSize
            CurrentField = ReadGenericField(FieldData)
            If CurrentField.FieldType = "EDID" Then
                Result.Value = CurrentField.Data
                Exit While
            End If
            CurrentPosition += CurrentField.GetSize
        End While
        Return Result
    End Function

    ''' <summary>
    ''' Keeps the full 24-byte header and parses every field with ReadGenericField, so EDID is text
    ''' and everything else raw bytes.
    ''' </summary>
    Public Function GetGenericRecord() As clsRecord
        Dim Result As New clsRecord
        Result.Type = ReadType()
        Result.RecordSize = ReadUInteger()
        Result.Flags = ReadUInteger()
        Result.ID = ReadUInteger()
        Result.Revision = ReadUInteger()
        Result.Version = ReadUShort()
        Result.Unknown = ReadUShort()
        Dim Compressed As Boolean = CBool(Result.Flags And 262144)
        Dim DecodedSize As UInteger
        Dim Data() As Byte
        CheckRecordSize(Result.RecordSize, Compressed)
        If Compressed Then
            DecodedSize = ReadUInteger()
            ReDim Data(Result.RecordSize - 4 - 1)
            TES5ModStream.Read(Data, 0, Result.RecordSize - 4)
            Data = UncompressRecord(Data, DecodedSize)
        Else
            DecodedSize = Result.RecordSize
            ReDim Data(Result.RecordSize - 1)
            TES5ModStream.Read(Data, 0, Result.RecordSize)
        End If
        Dim CurrentPosition As UInt32 = 0
        Dim FieldData As New IO.MemoryStream(Data)
        ' Fields are read until their summed GetSize reaches DecodedSize, which equals RecordSize
        ' when the body is not compressed.
        While CurrentPosition < DecodedSize
            Result.Fields.Add(ReadGenericField(FieldData))
            CurrentPosition += Result.Fields.Last.GetSize
        End While
        Return Result
    End Function
    ''' <summary>
    ''' Same flow as GetGenericRecord but with ReadNPCField; how FULL is decoded depends on
    ''' Localized, so GetTES4Record must have read this file's header first.
    ''' </summary>
    Public Function GetNPCRecord() As clsRecord
        Dim Result As New clsRecord
        Result.Type = ReadType()
        Result.RecordSize = ReadUInteger()
        Result.Flags = ReadUInteger()
        Result.ID = ReadUInteger()
        Result.Revision = ReadUInteger()
        Result.Version = ReadUShort()
        Result.Unknown = ReadUShort()
        Dim Compressed As Boolean = CBool(Result.Flags And 262144)
        Dim DecodedSize As UInteger
        Dim Data() As Byte
        CheckRecordSize(Result.RecordSize, Compressed)
        If Compressed Then
            DecodedSize = ReadUInteger()
            ReDim Data(Result.RecordSize - 4 - 1)
            TES5ModStream.Read(Data, 0, Result.RecordSize - 4)
            Data = UncompressRecord(Data, DecodedSize)
        Else
            DecodedSize = Result.RecordSize
            ReDim Data(Result.RecordSize - 1)
            TES5ModStream.Read(Data, 0, CInt(Result.RecordSize))
        End If
        Dim CurrentPosition As UInt32 = 0
        Dim FieldData As New IO.MemoryStream(Data)
        While CurrentPosition < DecodedSize
            Result.Fields.Add(ReadNPCField(FieldData))
            CurrentPosition += Result.Fields.Last.GetSize
        End While
        Return Result
    End Function
    ''' <summary>
    ''' Reads the header record's fields straight from TES5ModStream with ReadTES4Field, without
    ''' checking the compression flag, and sets Localized for later NPC reads.
    ''' </summary>
    Public Function GetTES4Record() As clsRecord
        Dim Result As New clsRecord
        Result.Type = ReadType()
        Result.RecordSize = ReadUInteger()
        Result.Flags = ReadUInteger()
        Result.ID = ReadUInteger()
        Result.Revision = ReadUInteger()
        Result.Version = ReadUShort()
        Result.Unknown = ReadUShort()
        Localized = (Result.Flags And &H80) <> 0
        Dim CurrentPosition As UInt32 = 0
        ' Stops once the summed field sizes reach RecordSize.
        While CurrentPosition < Result.RecordSize
            Result.Fields.Add(ReadTES4Field())
            CurrentPosition += Result.Fields.Last.GetSize
        End While
        Return Result
    End Function
    ''' <summary>
    ''' Reads only the 24-byte group header (4 + 4 + 4 + 4 + 4 + 2 + 2); the records inside are left
    ''' in the stream for the caller.
    ''' </summary>
    Public Function GetGroup() As clsGroup
        Dim Result As New clsGroup
        Result.Type = ReadType()
        Result.GroupSize = ReadUInteger()
        Result.Label = ReadType()
        Result.GroupType = ReadInteger()
        Result.Stamp = ReadUInteger()
        Result.Version = ReadUShort()
        Result.Unknown = ReadUShort()
        Return Result
    End Function
    ''' <summary>
    ''' Reads one directory entry (ID, offset), fetches the zero-terminated text at
    ''' DataStartPosition + Offset (e.g. 800 + 12 = 812), then restores Position so the next call
    ''' reads the next entry.
    ''' </summary>
    Public Function GetString(ByVal DataStartPosition As UInteger) As clsString
        Dim Result As New clsString
        Result.ID = ReadUInteger()
        Result.Offset = ReadUInteger()
        Dim CurrentPos As Long = TES5ModStream.Position
        TES5ModStream.Position = DataStartPosition + Result.Offset
        Result.Value = ReadZString()
        TES5ModStream.Position = CurrentPos
        Return Result
    End Function
#End Region

#Region "Write Structures"
    Public Sub WriteNPCRecord(ByVal Source As clsRecord)
        ' Subtracting only when the bit is set clears it without touching other flags; Source
        ' itself is changed, so the caller's record loses the flag too.
        If Source.Flags And 262144 Then
            Source.Flags -= 262144
        End If
        ' The record is written uncompressed, so its size is its fields' bytes.
        Source.RecordSize = Source.GetSize - 24
        WriteType(Source.Type)
        WriteUInteger(Source.RecordSize)
        WriteUInteger(Source.Flags)
        WriteUInteger(Source.ID)
        WriteUInteger(Source.Revision)
        WriteUShort(Source.Version)
        WriteUShort(Source.Unknown)
        ' Fields go out in list order, each through WriteNPCField.
        For I As Integer = 0 To Source.Fields.Count - 1
            WriteNPCField(Source.Fields(I))
        Next
    End Sub
    ''' <summary>
    ''' Writes the header only; GroupSize is written as stored and must already count this header
    ''' plus everything inside.
    ''' </summary>
    Public Sub WriteGroup(ByVal Source As clsGroup)
        WriteType(Source.Type)
        WriteUInteger(Source.GroupSize)
        WriteType(Source.Label)
        WriteInteger(Source.GroupType)
        WriteUInteger(Source.Stamp)
        WriteUShort(Source.Version)
        WriteUShort(Source.Unknown)
    End Sub
    ''' <summary>
    ''' Clears the compressed flag like WriteNPCRecord, but RecordSize is written as stored, not
    ''' recomputed from the fields.
    ''' </summary>
    Public Sub WriteTES4Record(ByVal Source As clsRecord)
        If Source.Flags And 262144 Then
            Source.Flags -= 262144
        End If
        WriteType(Source.Type)
        WriteUInteger(Source.RecordSize)
        WriteUInteger(Source.Flags)
        WriteUInteger(Source.ID)
        WriteUInteger(Source.Revision)
        WriteUShort(Source.Version)
        WriteUShort(Source.Unknown)
        For I As Integer = 0 To Source.Fields.Count - 1
            WriteTES4Field(Source.Fields(I))
        Next
    End Sub
#End Region

#Region "Temporary Code"
    ''' <summary>
    ''' Writes a minimal plugin at the current position: a header record, one "NPC_" group header,
    ''' then the NPC record.
    ''' </summary>
    Public Sub WriteESPFile(ByVal SourceNPC As clsRecord)
        Dim NPCGroup As clsGroup

        Dim TES4Rec As New clsRecord
        TES4Rec.Type = "TES4"
        ' 63 is the four fields' total: HEDR 6 + 12, CNAM 6 + 8, MAST 6 + 11, DATA 6 + 8 = 18 + 14
        ' + 17 + 14.
        TES4Rec.RecordSize = 63
        TES4Rec.Flags = 0
        TES4Rec.ID = 0
        TES4Rec.Revision = 0
        TES4Rec.Version = 0
        TES4Rec.Unknown = 0
        TES4Rec.Fields.Add(New clsField)
        TES4Rec.Fields.Last.FieldType = "HEDR"
        TES4Rec.Fields.Last.Size = 12
        TES4Rec.Fields.Last.Data = New clsHEDR
        TES4Rec.Fields.Last.Data.Version = 0.94
        TES4Rec.Fields.Last.Data.RecordCount = 2
        TES4Rec.Fields.Last.Data.Unknown = 4278708761
        ' Size 8 is "Default" (7 characters) plus the zero terminator.
        TES4Rec.Fields.Add(New clsField)
        TES4Rec.Fields.Last.FieldType = "CNAM"
        TES4Rec.Fields.Last.Size = 8
        TES4Rec.Fields.Last.Data = "Default"
        ' Size 11 is "Skyrim.esm" (10 characters) plus the zero terminator.
        TES4Rec.Fields.Add(New clsField)
        TES4Rec.Fields.Last.FieldType = "MAST"
        TES4Rec.Fields.Last.Size = 11
        TES4Rec.Fields.Last.Data = "Skyrim.esm"
        ' Size 8 matches the eight bytes WriteTES4Field writes for DATA through WriteULong.
        TES4Rec.Fields.Add(New clsField)
        TES4Rec.Fields.Last.FieldType = "DATA"
        TES4Rec.Fields.Last.Size = 8
        TES4Rec.Fields.Last.Data = 0

        NPCGroup = New clsGroup
        NPCGroup.Type = "GRUP"
        ' The group's size counts its own header plus the whole NPC record, header included.
        NPCGroup.GroupSize = SourceNPC.GetSize + NPCGroup.GetSize
        NPCGroup.Label = "NPC_"
        NPCGroup.GroupType = 0
        NPCGroup.Stamp = 0
        NPCGroup.Version = 0
        NPCGroup.Unknown = 0
        ' The order matters because the group header's size describes the NPC record bytes written
        ' right after it.
        WriteTES4Record(TES4Rec)
        WriteGroup(NPCGroup)
        WriteNPCRecord(SourceNPC)
    End Sub
#End Region

End Class
