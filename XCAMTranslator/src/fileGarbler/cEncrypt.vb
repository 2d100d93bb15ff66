Imports System
Imports System.IO

Namespace fileGarbler
    ' this class encodes and decodes text
    Public Class cEncodeDecode
        ''' <summary>
        ''' The key index persists between Hash calls, so successive calls continue through the key
        ''' rather than restarting it.
        ''' </summary>
        Protected m_encodingChars As String = ""
        Protected m_encodingNumChars As Integer = 0
        Protected m_encodingIndex As Integer = 0

        Public Sub New()

        End Sub

        Public Sub Dispose()
            m_encodingChars = Nothing
        End Sub

        ' this hashes a string that came from a custom file
        ' it has to be done BEFORE converting the string to a
        ' hash it just makes it harder to find value in the file
        ' it's a poor mans encrypt (while easy to write it may not be all that secure
        Public Sub Hash(ByRef buffer As String)
            ' XORs each character with the key, cycling through it. With a 5-character key,
            ' character 5 uses key character 0 again. Applying the same key from index 0 a second
            ' time restores the text. Nothing changes when the key length is 0.
            If IsEncrypted() Then
                Dim i As Integer = 0

                Dim length As Int32

                length = Len(buffer)

                Dim chars1 As Char() = buffer.ToCharArray()

                Dim val As Short
                Dim chr As Short

                For i = 0 To length - 1

                    val = AscW(chars1(i))
                    chr = AscW(m_encodingChars(m_encodingIndex))

                    val = val Xor chr

                    chars1(i) = ChrW(val)

                    ' increment our encoding index and loop it if necessary
                    m_encodingIndex += 1
                    If m_encodingIndex >= m_encodingNumChars Then
                        m_encodingIndex = 0
                    End If
                    System.Windows.Forms.Application.DoEvents()
                Next

                buffer = New String(chars1)
            End If
        End Sub

        Protected Function IsEncrypted() As Boolean
            Return m_encodingNumChars > 0
        End Function

        Protected Sub SetNoEncryption()
            m_encodingNumChars = 0
        End Sub

    End Class

    ' this class encyrpts a text file using a random string
    Public Class cEncrypt
        Inherits cEncodeDecode

        ''' <summary>
        ''' Output layout: three marker bytes, one key-length byte, the key bytes, then the XORed
        ''' text at one byte per character. Any character above 255 cannot fit in x.
        ''' </summary>
        Public Sub New(inputFile As String)
            ' load the file into memory
            Dim inTxt As System.IO.StreamReader
            Dim inBuffer As String = Nothing
            Dim charr() As Char
            Dim outData As String = Nothing
            Dim secondHeaderChars() As Char

            inTxt = IO.File.OpenText(inputFile)
            inBuffer = inTxt.ReadToEnd
            inTxt.Close()

            'modify the header
            GenerateRandomHeader()
            'the blah is to have a start and stop to the encrypted header
            'the last 2 characters are a secondary header used to determine if the
            'file was encrypted or not - this is to keep backward compatibility
            '
            outData = String.Format("{0}{1}{2}{3}", Chr(&H5), Chr(&H6), Chr(&H13), Chr(m_encodingNumChars))

            ' load the data out to the file 
            'We must use a binary writer unless we want the /r/
            Dim outTxt As System.IO.BinaryWriter
            ' FileMode.Create truncates the file. BinaryWriter writes the bytes with no newline
            ' translation.
            outTxt = New System.IO.BinaryWriter(System.IO.File.Open(inputFile, IO.FileMode.Create))

            Dim x As Byte

            'write the headers
            secondHeaderChars = outData.ToCharArray
            outData = Nothing
            ' BinaryWriter encodes chars as UTF-8 by default. All four of these are below 0x80, so
            ' each takes exactly one byte.
            outTxt.Write(secondHeaderChars)

            For d = 0 To m_encodingNumChars - 1
                x = AscW(m_encodingChars.Chars(d))
                outTxt.Write(x)
            Next

            ' The index starts at 0 on this new object, so the text is XORed from the first key
            ' character.
            Hash(inBuffer)

            charr = inBuffer.ToCharArray
            inBuffer = Nothing

            For d = 0 To Len(New String(charr)) - 1
                System.Windows.Forms.Application.DoEvents()
                x = AscW(charr(d))
                outTxt.Write(x)
            Next

            outTxt.Close()
        End Sub

        ''' <summary>
        ''' The key length is 5 to 29, because Next() Mod 25 gives 0 to 24 and then 5 is added. Each
        ''' key character is 0 to 254. myH has two extra slots, but only the first
        ''' m_encodingNumChars are used or written.
        ''' </summary>
        Private Sub GenerateRandomHeader()
            Dim myH As Char()
            Dim sysrandNum As Integer
            Dim seed As Integer
            Dim sysRand As RandInts
            Dim y As Int32

            Dim curr As DateTime = DateTime.Now
            Dim start As DateTime = New DateTime(1990, 1, 1)

            ' Whole seconds since a fixed start date are used, so two files encrypted within the
            ' same second get the same key.
            seed = curr.Subtract(start).TotalSeconds

            sysRand = New RandInts
            sysRand.InitGenerator(seed)

            ' get a random # between 5 and 29
            sysrandNum = sysRand.GetRandomValue() Mod 25
            sysrandNum += 5 ' make sure we have at least 5 characters

            ReDim myH(sysrandNum + 1)
            For y = 0 To sysrandNum - 1
                myH(y) = ChrW(sysRand.GetRandomValue Mod 255)
            Next

            m_encodingNumChars = sysrandNum
            m_encodingChars = New String(myH)
        End Sub

    End Class

End Namespace
