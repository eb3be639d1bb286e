Imports System.IO

Module modSongInfo

    Public Class WMAID3Tag
        Public title, artist, album, genre, copyright, description, rating As String
        Public year, track As Integer
        ''' <summary>
        ''' Shared with the helper methods, which read from the current position; both are valid
        ''' only while the constructor runs and are closed in its Finally.
        ''' </summary>
        Dim stream As FileStream
        Dim br As BinaryReader
        ''' <summary>
        ''' Maps each attribute name to a value, whose index points at the attribute's data in
        ''' attrValues.
        ''' </summary>
        Private attrs As Hashtable
        Private attrValues As ArrayList

        Private hdrGUID As Guid
        Private contentGUID As Guid
        Private extendedContentGUID As Guid

        ''' <summary>
        ''' Pairs a type code (0 string, 1 blob, 2 bool, 3 dword, 4 qword, 5 word) with the position
        ''' of the data in attrValues.
        ''' </summary>
        Private Structure value
            Dim dataType As Short
            Dim index As Integer
        End Structure

        Public Sub New(ByVal fn As String)
            Dim objGUID As Guid
            Dim objStart, objSize As Long
            Dim objCount As Integer
            Dim i As Integer

            'open file for random access
            Try
                stream = New FileStream(fn, FileMode.Open, FileAccess.Read)
                br = New BinaryReader(stream)
            Catch e As Exception
                Throw New Exception("Could not open " & fn)
            End Try

            attrs = New Hashtable
            attrValues = New ArrayList
            ' Object IDs read from the file are compared against these three GUIDs to pick which
            ' objects get parsed.
            hdrGUID = New Guid("75B22630-668E-11CF-A6D9-00AA0062CE6C")
            contentGUID = New Guid("75B22633-668E-11CF-A6D9-00AA0062CE6C")
            extendedContentGUID = New Guid("D2D0A440-E307-11D2-97F0-00A0C95EA850")

            ' As in ID3V1Tag, every exception from here on is swallowed and what was read before it
            ' keeps its value.
            Try
                'read in the header object, verify its GUID
                If New Guid(br.ReadBytes(16)) <> hdrGUID Then
                    Throw New Exception("No valid ASF header")
                End If
                objSize = br.ReadInt64
                objCount = br.ReadInt32
                ' The header prefix is 16 GUID bytes, 8 size bytes, 4 count bytes and these 2
                ' reserved bytes, so the first child object starts at offset 30.
                br.ReadBytes(2) 'two reserved bytes

                ' Each object is a GUID and a size that counts the whole object.
                For i = 0 To objCount - 1
                    objStart = stream.Position
                    objGUID = New Guid(br.ReadBytes(16))
                    objSize = br.ReadInt64
                    If objGUID = contentGUID Then
                        processContentBlock()
                    ElseIf objGUID = extendedContentGUID Then
                        processExtendedContentBlock()
                    End If
                    ' Seeking from the recorded start lets a handler read any amount and still
                    ' lands on the next object; objects with unmatched GUIDs are skipped whole.
                    ' For example, an object at 30 of size 100 leads to the next at 130.
                    stream.Seek(objStart + objSize, SeekOrigin.Begin)
                Next

                ' If the loop threw earlier, this line is never reached and album stays Nothing;
                ' otherwise it is "" when the attribute is absent or not a string.
                album = getStringAttribute("WM/AlbumTitle")

            Catch e As Exception

            Finally
                br.Close()
                stream.Close()
            End Try
        End Sub

        ''' <summary>
        ''' len counts characters including the terminator: len 6 reads five characters into a
        ''' five-slot array, then one more 16-bit terminator.
        ''' </summary>
        Private Function readUnicodeString(ByVal len As Short) As String
            Dim chArray(len - 2) As Char
            Dim i As Integer
            Dim b As Short

            For i = 0 To len - 2
                b = br.ReadInt16
                chArray(i) = ChrW(b)
            Next

            ' Reading the terminator leaves the stream on the next field.
            b = br.ReadInt16 'consume the extra unicode terminator

            Return New String(chArray)
        End Function

        Private Function readUnicodeString() As String
            Dim l As Short
            Dim len As Short

            l = br.ReadInt16
            ' "/" yields a Double and assigning it to Short rounds to the nearest even number, so
            ' a byte count of 12 gives 6, and 5 gives 2.
            len = l / 2

            Return readUnicodeString(len)

        End Function

        ''' <summary>
        ''' Reads a 16-bit descriptor count, then for each descriptor reads a length-prefixed name,
        ''' a type code and a value laid out by that code. attrOrdinal grows with every stored
        ''' value, so it always equals the index the value gets in attrValues.
        ''' </summary>
        Private Sub processExtendedContentBlock()
            Dim attrName As String
            Dim attrStringValue As String
            Dim attrBooleanValue As Boolean
            Dim attrBlobValue() As Byte
            Dim attrWordValue As Short
            Dim dataLen As Integer
            Dim attrDoubleWordValue As Integer
            Dim attrLongWordValue As Long
            Dim i As Integer
            Dim attrOrdinal As Integer
            Dim v As value

            Dim contentAttrCount As Short
            Dim dataType As Short

            contentAttrCount = br.ReadInt16

            attrOrdinal = 0
            For i = 0 To contentAttrCount - 1
                attrName = readUnicodeString()
                dataType = br.ReadInt16

                Select Case dataType
                    Case 0 'Unicode string
                        attrStringValue = readUnicodeString()

                        v.dataType = 0
                        v.index = attrOrdinal

                        ' Hashtable.Add throws on a repeated name, which ends the parse through
                        ' the constructor's catch; because value is a structure, the table keeps
                        ' its own copy of v.
                        attrs.Add(attrName, v)
                        attrValues.Add(attrStringValue)

                        attrOrdinal = attrOrdinal + 1
                    Case 1 'BLOB value
                        ' The length is an unsigned 16-bit count, so a picture can take up to 65535 bytes.
                        dataLen = br.ReadUInt16
                        ReDim attrBlobValue(dataLen - 1)
                        ' ReadBytes returns a new array, which holds fewer than dataLen bytes if
                        ' the file ends early.
                        attrBlobValue = br.ReadBytes(dataLen)

                        v.dataType = 1
                        v.index = attrOrdinal

                        attrs.Add(attrName, v)
                        attrValues.Add(attrBlobValue)

                        attrOrdinal = attrOrdinal + 1
                    Case 2 'BOOL value
                        ' The length field is read past, but the value is always taken as 4 bytes;
                        ' any nonzero value counts as True.
                        dataLen = br.ReadInt16
                        attrDoubleWordValue = br.ReadInt32
                        If attrDoubleWordValue = 0 Then
                            attrBooleanValue = False
                        Else
                            attrBooleanValue = True
                        End If

                        v.dataType = 2
                        v.index = attrOrdinal

                        attrs.Add(attrName, v)
                        attrValues.Add(attrBooleanValue)

                        attrOrdinal = attrOrdinal + 1
                    Case 3 'DWORD value
                        dataLen = br.ReadInt16
                        attrDoubleWordValue = br.ReadInt32

                        v.dataType = 3
                        v.index = attrOrdinal

                        attrs.Add(attrName, v)
                        attrValues.Add(attrDoubleWordValue)

                        attrOrdinal = attrOrdinal + 1
                    Case 4 'QWORD value
                        dataLen = br.ReadInt16
                        ' The value is always taken as 8 bytes, whatever the length field says.
                        attrLongWordValue = br.ReadInt64

                        v.dataType = 4
                        v.index = attrOrdinal

                        attrs.Add(attrName, v)
                        attrValues.Add(attrLongWordValue)

                        attrOrdinal = attrOrdinal + 1
                    Case 5 'WORD value
                        dataLen = br.ReadInt16
                        ' The value is always taken as 2 bytes.
                        attrWordValue = br.ReadInt16

                        v.dataType = 5
                        v.index = attrOrdinal

                        attrs.Add(attrName, v)
                        attrValues.Add(attrWordValue)

                        attrOrdinal = attrOrdinal + 1
                    Case Else
                        ' The throw ends the whole object loop through the constructor's catch;
                        ' attributes stored before it stay available.
                        Throw New Exception("Bad value for datatype in Extended Content Block. Value = " & dataType)

                End Select

            Next
        End Sub

        ''' <summary>
        ''' Reads five 16-bit byte lengths first, then the strings in that same order. A zero length
        ''' reads nothing and leaves that field Nothing.
        ''' </summary>
        Private Sub processContentBlock()
            Dim len As Short
            Dim titleLen, artistLen, copyrightLen, descriptionLen, ratingLen As Short

            titleLen = br.ReadInt16
            artistLen = br.ReadInt16
            copyrightLen = br.ReadInt16
            descriptionLen = br.ReadInt16
            ratingLen = br.ReadInt16

            If titleLen > 0 Then
                ' A byte length counts the terminator, so 10 bytes gives len 5 and a
                ' four-character title.
                len = titleLen / 2
                Me.title = readUnicodeString(len)
            End If
            If artistLen > 0 Then
                len = artistLen / 2
                Me.artist = readUnicodeString(len)
            End If
            If copyrightLen > 0 Then
                len = copyrightLen / 2
                Me.copyright = readUnicodeString(len)
            End If
            If descriptionLen > 0 Then
                len = descriptionLen / 2
                Me.description = readUnicodeString(len)
            End If
            If ratingLen > 0 Then
                len = ratingLen / 2
                Me.rating = readUnicodeString(len)
            End If
        End Sub

        Public Function getStringAttribute(ByVal name As String) As String
            Dim v As value

            ' Lookup uses the Hashtable's default, case-sensitive comparison; a missing name and a
            ' non-string attribute both give "".
            If attrs.Contains(name) = False Then
                Return ""
            End If

            ' Unboxes the stored structure to get its type code and index.
            v = attrs(name)
            If v.dataType <> 0 Then
                Return ""
            End If

            Return attrValues(v.index)
        End Function

    End Class

    ''' <summary>
    ''' Reads the 128-byte block at the end of the file: 3 marker bytes, 30 title, 30 artist, 30
    ''' album, 4 year, 28 comment, a separator, a track byte and a genre byte.
    ''' </summary>
    Public Class ID3V1Tag

        ''' <summary>
        ''' Indexed directly by the genre byte.
        ''' </summary>
        Private genres() As String = {"Blues", "Classic Rock", "Country", "Dance", "Disco", "Funk", "Grunge", _
            "Hip-Hop", "Jazz", "Metal", "New Age", "Oldies", "Other", "Pop", "R&B", "Rap", "Reggae", "Rock", _
            "Techno", "Industrial", "Alternative", "Ska", "Death Metal", "Pranks", "Soundtrack", "Euro-Techno", _
            "Ambient", "Trip-Hop", "Vocal", "Jazz+Funk", "Fusion", "Trance", "Classical", "Instrumental", "Acid", _
            "House", "Game", "Sound Clip", "Gospel", "Noise", "Alt. Rock", "Bass", "Soul", "Punk", "Space", _
            "Meditative", "Instrumental Pop", "Instrumental Rock", "Ethnic", "Gothic", "Darkwave", "Techno-Industrial", _
            "Electronic", "Pop-Folk", "Eurodance", "Dream", "Southern Rock", "Comedy", "Cult", "Gangsta Rap", _
            "Top 40", "Christian Rap", "Pop/Funk", "Jungle", "Native American", "Cabaret", "New Wave", "Psychedelic", _
            "Rave", "Showtunes", "Trailer", "Lo-Fi", "Tribal", "Acid Punk", "Acid Jazz", "Polka", "Retro", "Musical", _
            "Rock & Roll", "Hard Rock", "Folk", "Folk/Rock", "National Folk", "Swing", "Fast-Fusion", "Bebop", "Latin", _
            "Revival", "Celtic", "Bluegrass", "Avantgarde", "Gothic Rock", "Progressive Rock", "Psychedelic Rock", _
            "Symphonic Rock", "Slow Rock", "Big Band", "Chorus", "Easy Listening", "Acoustic", "Humour", "Speech", _
            "Chanson", "Opera", "Chamber Music", "Sonata", "Symphony", "Booty Bass", "Primus", "Porn Groove", "Satire", _
            "Slow Jam", "Club", "Tango", "Samba", "Folklore", "Ballad", "Power Ballad", "Rhythmic Soul", "Freestyle", _
            "Duet", "Punk Rock", "Drum Solo", "A Cappella", "Euro-House", "Dance Hall", "Goa", "Drum & Bass", _
            "Club-House", "Hardcore", "Terror", "Indie", "BritPop", "Negerpunk", "Polsk Punk", "Beat", _
            "Christian Gangsta Rap", "Heavy Metal", "Black Metal", "Crossover", "Contemporary Christian", _
            "Christian Rock", "Merengue", "Salsa", "Thrash Metal"}


        ''' <summary>
        ''' Text fields are fixed-width and not trimmed, so they keep any padding characters.
        ''' </summary>
        Public title, artist, album, genre, comment As String
        Public year, track As Integer

        Dim stream As FileStream
        Dim br As BinaryReader

        Public Sub New(ByVal fn As String)
            Dim g As Byte
            Dim carr() As Char
            Dim yearStr As String

            'open file for random access
            Try
                stream = New FileStream(fn, FileMode.Open, FileAccess.Read)
                ' ID3v1 text is Latin-1, one byte a character.
                br = New BinaryReader(stream, Text.Encoding.GetEncoding("iso-8859-1"))
            Catch e As Exception
                ' Any open failure is replaced by this message, and the original exception's
                ' details are lost.
                Throw New Exception("Could not open " & fn)
            End Try

            ' A file shorter than 128 bytes makes the Seek below throw, which is caught here, so
            ' every field keeps its default.
            Try

                'seek to the beginning of the tag at the end of the file
                stream.Seek(-128, SeekOrigin.End)

                'read in the ID ("TAG"), verify that it is "TAG"
                ReDim carr(2)
                carr = br.ReadChars(3)
                ' Without the marker, nothing past this point is read and all fields stay at their
                ' defaults.
                If New String(carr) <> "TAG" Then
                    Throw New Exception("No Valid ID3V1.1 tag information")
                End If

                'read in the title, artist, album
                ReDim carr(29)
                carr = br.ReadChars(30)
                ' Each of the three 30-character reads advances 30 bytes.
                title = New String(carr)
                carr = br.ReadChars(30)
                artist = New String(carr)
                carr = br.ReadChars(30)
                album = New String(carr)
                ReDim carr(3)
                carr = br.ReadChars(4)
                yearStr = New String(carr)
                ' "1999" gives 1999, while blanks or other non-numeric text give 0.
                If IsNumeric(yearStr) Then
                    year = CInt(yearStr)
                Else
                    year = 0
                End If

                'read in the comment
                ReDim carr(27)
                ' Taking 28 characters leaves the next two bytes for the separator and the track
                ' number.
                carr = br.ReadChars(28)
                comment = New String(carr)

                'skip the separator byte, then read the track
                g = br.ReadByte
                g = br.ReadByte
                ' Track is the raw byte value, from 0 to 255.
                track = g


                'read the genre
                g = br.ReadByte
                ' A byte beyond the end of the table throws, which is caught below, and genre
                ' stays Nothing.
                genre = genres(g)

            Catch e As Exception

            Finally
                br.Close()
                stream.Close()
            End Try


        End Sub

    End Class

End Module
