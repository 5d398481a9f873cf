Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Runtime.InteropServices
Imports LibLorbetoWin.cSubs
Imports LibLorbetoWin.Globals.modGlobals

''' <summary>
''' Reads a Palm database e-book file and leaves its text in ConvertedString, reporting through the
''' Progress and ConvertError events. ConvertFile is the entry point and drives Decompress and
''' BytesToNum.
''' </summary>
Friend Class clsPDBConv

    ''' <summary>
    ''' When True, ConvertFile and Decompress record header fields, chunk bytes and decoding steps
    ''' in a StringBuilder, and the trace is written under DATAPATH as "Map2_" plus the file name
    ''' plus ".txt".
    ''' </summary>
    Private SaveMapFile As Boolean = False

    'Progress event used when converting file
    'Count and Current refer to number of parts
    Public Event Progress(ByVal Message As String, ByVal Count As Short, ByVal Current As Short)
    ''' <summary>
    ''' Raised with a translated message when the file is missing, too short or of an unknown type;
    ''' exceptions inside ConvertFile are logged instead of raised through this event.
    ''' </summary>
    Public Event ConvertError(ByVal Message As String) 'Used to signal Error
    ''' <summary>
    ''' The converted book text. It is emptied at the start of each ConvertFile call, then built by
    ''' appending uncompressed records, or, for compressed files, set from Buf after all records are
    ''' decoded.
    ''' </summary>
    Public ConvertedString As String

    '################### DOCUMENT HEADER TYPE #####################
    Private Structure DocHeaderType 'PDB
        ' Offset    Length      Description and sample value
        ' 0         32 bytes    Database Name: BODILY-HARM.
        <VBFixedArray(31)> Dim Title() As Byte

        ' 32        2 bytes     File Attributes (big-endian bit field). 
        <VBFixedArray(1)> Dim Attributes() As Byte

        ' 34        2 bytes     File Version. One (1).
        ' Doc Version 1= uncompressed; 2= compressed
        <VBFixedArray(1)> Dim Version() As Byte

        ' 36        4 bytes     Creation Date/Time. Sep 14, 1997, 12:53:16 AM.
        ' (number of seconds since 12:00 AM, Jan 1, 1904, GMT).
        <VBFixedArray(3)> Dim CreateDate() As Byte

        ' 40       4 bytes     Modified Date/Time. Dec 15, 2005, 1:21:37 AM.
        <VBFixedArray(3)> Dim ModDate() As Byte

        '44        4 bytes     Last-Backup Date/Time. 0 (None).
        <VBFixedArray(3)> Dim LastBackupDate() As Byte

        ' 48        4 bytes     Modification Number. 0
        <VBFixedArray(3)> Dim ModificationNumber() As Byte

        ' 52        4 bytes     Offset of AppInfo data. 0 (None).
        <VBFixedArray(3)> Dim AppInfoID() As Byte

        '56        4 bytes     Offset of SortInfo data. 0 (None).
        <VBFixedArray(3)> Dim SortInfoID() As Byte

        ' 60        4 bytes     Database Type. BOOKBODILUSPA.
        <VBFixedArray(3)> Dim DataType() As Byte

        ' 64        4 bytes     Creator's ID. TEXtREAd.
        <VBFixedArray(3)> Dim CreatorApp() As Byte

        ' 68        4 bytes     Unique ID Seed (Not needed?). 0
        <VBFixedArray(3)> Dim UniqueIDseed() As Byte

        ' 72        4 bytes     Offset of next record list. 0 if no other DB in collection.
        <VBFixedArray(3)> Dim NextRecordListID() As Byte

        ' 76        2 bytes     Number of Records in DB. 20
        <VBFixedArray(1)> Dim NumRec() As Byte

        ''' <summary>
        ''' Sizes every array to its VBFixedArray length, because the arrays of a New structure are
        ''' Nothing. Fields are declared in file order because FileGet fills them in that order,
        ''' giving a 78-byte header.
        ''' </summary>
        Public Sub Initialize()
            ReDim Title(31)
            ReDim Attributes(1)
            ReDim Version(1)
            ReDim CreateDate(3)
            ReDim ModDate(3)
            ReDim LastBackupDate(3)
            ReDim ModificationNumber(3)
            ReDim AppInfoID(3)
            ReDim SortInfoID(3)
            ReDim DataType(3)
            ReDim CreatorApp(3)
            ReDim UniqueIDseed(3)
            ReDim NextRecordListID(3)
            ReDim NumRec(1)

        End Sub
    End Structure

    '#################### INDEX TYPE ##############################
    Private Structure IndexType 'PDB
        ''' <summary>
        ''' Zero-based byte offset of the record from the start of the file, big-endian; ConvertFile
        ''' adds 1 to turn it into a 1-based position for Seek and Mid$.
        ''' </summary>
        <VBFixedArray(3)> Dim FileOffset() As Byte 'DWord - variable
        Dim Attribute As Byte
        <VBFixedArray(2)> Dim ID() As Byte ' 3 bytes=ID

        ''' <summary>
        ''' The whole entry is 8 bytes, so the index list for N records takes 8*N bytes directly
        ''' after the 78-byte header.
        ''' </summary>
        Public Sub Initialize()
            ReDim FileOffset(3)
            ReDim ID(2)
        End Sub
    End Structure


    '################### TEXTREAD DATABASE HEADER TYPE################

    Private Structure DBHeaderType 'PDB
        ' Offset    Length      Description and sample value
        ' Rel
        ' 0         2 bytes     File Version. Two (2).
        ' Doc Version 1= uncompressed; 2= compressed
        <VBFixedArray(1)> Dim Version() As Byte

        '2          2 bytes     Unused Word. 0
        <VBFixedArray(1)> Dim Spare() As Byte

        ' 4          4 bytes     Book Story Length, uncompressed. 468,388
        <VBFixedArray(3)> Dim StoryLen() As Byte

        ' 8          2 bytes     Number of Text Records. 20
        <VBFixedArray(1)> Dim NumRec() As Byte

        ' 10         2 bytes     Record Size (4k). 4096
        <VBFixedArray(1)> Dim RecSize() As Byte

        ' 12         4 bytes     Current Position. 0
        <VBFixedArray(3)> Dim Position() As Byte

        ''' <summary>
        ''' This 16-byte header is read at the start of record 0 for every type except PNRdPPrs;
        ''' Version chooses compressed or plain handling and StoryLen sizes Buf.
        ''' </summary>
        Public Sub Initialize()
            ReDim Version(1)
            ReDim Spare(1)
            ReDim StoryLen(3)
            ReDim NumRec(1)
            ReDim RecSize(1)
            ReDim Position(3)
        End Sub
    End Structure

    '**************************************************************
    '******************** DROP MOBIPOCKET HDR *********************
    Private Structure DropHeaderType ' SK type
        ' Offset    Length      Description and sample value
        ' Rel
        ' 0         2 bytes     File Version. Two (2).
        ' Doc Version 1= uncompressed; 2= compressed
        <VBFixedArray(1)> Dim Version() As Byte

        ' 2         4 bytes     Book Story Length, uncompressed. 468,388
        <VBFixedArray(3)> Dim StoryLen() As Byte

        '6          2 bytes     Number of Text Records. 20
        <VBFixedArray(1)> Dim NumRec() As Byte

        '8          2 bytes     Record Size (4k). 4096
        <VBFixedArray(1)> Dim RecSize() As Byte

        ' 10         4 bytes     Current Position. 0
        <VBFixedArray(3)> Dim Position() As Byte

        '14         2 bytes     Unused Word. 0
        <VBFixedArray(1)> Dim Spare() As Byte

        ''' <summary>
        ''' Same 16 bytes as DBHeaderType but with StoryLen at offset 2; ConvertFile reads this
        ''' layout instead of DBHeaderType for PNRdPPrs files.
        ''' </summary>
        Public Sub Initialize()
            ReDim Version(1)
            ReDim StoryLen(3)
            ReDim NumRec(1)
            ReDim RecSize(1)
            ReDim Position(3)
            ReDim Spare(1)
        End Sub
    End Structure
    '**************************************************************
    '******************** PNRd header ******************
    Private Structure PNRDHeaderType ' SK type
        ' Offset    Length      Description and sample value
        ' Rel
        ' 0         2 bytes     File Version. Two (2).
        ' Doc Version 1= uncompressed; 2= compressed
        <VBFixedArray(1)> Dim Version() As Byte

        ' 2         4 bytes     Position???
        <VBFixedArray(3)> Dim Position() As Byte

        '6          4 bytes     Book Story Length, uncompressed. 468,388
        <VBFixedArray(3)> Dim StoryLen() As Byte

        '10          2 bytes     RecSize???
        <VBFixedArray(1)> Dim RecSize() As Byte

        '12          2 bytes     Record Size (4k). 4096???
        <VBFixedArray(1)> Dim NumRec() As Byte

        '14        2 bytes     Unused Word. 0
        <VBFixedArray(1)> Dim Spare() As Byte

        ''' <summary>
        ''' Another 16-byte ordering of the same fields, with Position placed before StoryLen.
        ''' </summary>
        Public Sub Initialize()
            ReDim Version(1)
            ReDim Position(3)
            ReDim StoryLen(3)
            ReDim RecSize(1)
            ReDim NumRec(1)
            ReDim Spare(1)
        End Sub
    End Structure
    '**************************************************************

    Private Const Compressed As Short = 2
    ''' <summary>
    ''' Values of the Version field in record 0's header; any other value makes ConvertFile throw
    ''' "Error in file".
    ''' </summary>
    Private Const UNCOMPRESSED As Short = 1
    ''' <summary>
    ''' Output buffer for compressed text, shared by every Decompress call of one conversion so
    ''' back-references can reach bytes decoded from earlier records; ConvertFile sizes it before
    ''' the first call and releases it at the end.
    ''' </summary>
    Private Buf() As Byte
    ''' <summary>
    ''' Next free slot in Buf; ConvertFile resets it to 0 and Decompress advances it across records.
    ''' </summary>
    Private BufIdx As Integer

    ''' <summary>
    ''' Loads the whole file as a string for slicing records, reads the header and record index
    ''' through a separate binary handle, then walks records 1 to NumRecs-1, either appending their
    ''' text directly or decoding them into Buf. Returns True only when every record was processed;
    ''' a missing, short or unrecognised file returns False through ExitSub, and any exception is
    ''' logged and also returns False. Quiet hides the message boxes and lets PNRdPPrs files
    ''' through.
    ''' </summary>
    Public Function ConvertFile(ByVal Filename As String, Optional ByVal Quiet As Boolean = False) As Boolean

        'Check if we're in the IDE, so we only save a map file in the IDE
        If InIDE() = False Then SaveMapFile = False

        Dim FileIsOK As Boolean
        Dim DocHeader As New DocHeaderType
        DocHeader.Initialize()
        Dim DBHeader As New DBHeaderType
        DBHeader.Initialize()
        Dim DropHeader As New DropHeaderType
        DropHeader.Initialize()
        Dim Index As New IndexType
        Index.Initialize()
        Dim TextIndex() As IndexType
        Dim TheText As String = ""
        Dim NumRecs As Integer
        Dim IsCompressed As Boolean
        Dim DocVersion As Integer
        Dim StartPos As Integer
        Dim Size As Integer
        Dim DataType As String
        Dim IsEncrypted As Boolean = False
        Dim SBMap As StringBuilder
        Dim MapFilename As String
        ' True when record start positions are computed with the gap-adjusted formula in the
        ' record loop.
        Dim TextlEOF As Boolean
        Dim StartOfFirstIndex As Integer 'Start of first index
        ' AppInfo offset from the header; non-zero forces the gap value to 2 before the records
        ' are read.
        Dim TextFileStart As Integer 'Discovered start of text file.

        Try
            FileIsOK = False
            ConvertedString = ""

            'First, load the text file in binary and check it
            Dim PDBFormat As Boolean
            If cFile.FileExists(Filename) = False Then
                RaiseEvent ConvertError(cLang.GetTranslation("File does not exist"))
                GoTo ExitSub
            End If
            RaiseEvent Progress(cLang.GetTranslation("Loading..."), 0, 0)
            BusyMouse()
            ' TheText is sliced later with Mid$, whose positions are 1-based, so a record at file
            ' offset N starts at character N+1.
            cFile.LoadTextFile(Filename, TheText, False)
            ' The fixed header is 78 bytes (32 + 2 + 2 + 10×4 + 2), so shorter input cannot hold
            ' it and the type check below would read past its end.
            If Len(TheText) < 79 Then
                NormalMouse()
                RaiseEvent ConvertError(cLang.GetTranslation("File is too short."))
                GoTo ExitSub
            End If
            ' The folder is stored as DefaultPath only once the file has passed the existence and
            ' length checks.
            cSettings.sSet("DefaultPath", cFile.PathOnly(Filename))
            ' Characters 61 to 68 are file offsets 60 to 67: the 4-byte database type followed by
            ' the 4-byte creator, compared as one 8-character key.
            DataType = Mid$(TheText, 61, 8)
            cLog.AddAction("File ID: " & DataType)
            ' Types marked PDBFormat have their record 0 header read at the offset given by the
            ' first index entry; the others are read straight after the index list.
            Select Case DataType
                Case "TEXtREAd"
                    PDBFormat = True
                Case "BOOKMOBI"
                    PDBFormat = True
                    IsEncrypted = True
                Case "ToGoToGo"
                    If Quiet = False Then
                        NormalMouse()
                        MsgBox(cLang.GetTranslation("'ToGoToGo' file format not supported. I'll attempt to open the file, but don't be surprised if it doesn't work."))
                    End If
                    PDBFormat = False
                ' PNRdPPrs is refused with a message unless Quiet is set, in which case it is
                ' processed with the DropHeaderType layout.
                Case "PNRdPPrs"
                    If Quiet = False Then
                        NormalMouse()
                        MsgBox(cLang.GetTranslation("'PNRdPPrs' file format is not supported."))
                        GoTo ExitSub
                    Else
                        PDBFormat = True
                    End If
                Case "TEXtTlDc"
                    If Quiet = False Then
                        NormalMouse()
                        MsgBox(cLang.GetTranslation("'TEXtTlDc' file format not supported. I'll attempt to open the file, but don't be surprised if it doesn't work."))
                    End If
                    PDBFormat = False
                Case "ToRaTRPW"
                    If Quiet = False Then
                        NormalMouse()
                        MsgBox(cLang.GetTranslation("'ToRaTRPW' file format not supported. I'll attempt to open the file, but don't be surprised if it doesn't work."))
                    End If
                    PDBFormat = False
                ' Unknown types raise ConvertError and return False whether or not Quiet is set;
                ' Quiet only hides the message box.
                Case Else
                    If Quiet = False Then
                        NormalMouse()
                        MsgBox(cLang.GetTranslation("Sorry, I don't recognise PDB format") & " " & DataType)
                    End If
                    RaiseEvent ConvertError(cLang.GetTranslation("Unrecognised file format."))
                    GoTo ExitSub
            End Select

            'Now read the DB header...
            SBMap = New StringBuilder
            MapFilename = ""
            If SaveMapFile Then
                MapFilename = IO.Path.Combine(DATAPATH, "Map2_" & cFile.FileWithoutExt(cFile.FileOnly(Filename)) & ".txt")
                cLog.AddAction("Created SBMap and set MapFilename to " & MapFilename)
            End If

            Dim FileNum As Integer
            FileNum = FreeFile()

            cLog.AddAction("Opening " & Filename)
            FileOpen(FileNum, Filename, OpenMode.Binary, OpenAccess.Default, OpenShare.Shared)
            ' Binary file positions in Visual Basic are 1-based, so position 1 is the first byte
            ' of the header.
            Seek(FileNum, 1)

            cLog.AddAction("Initialising tHeader")
            DocHeader.Initialize()
            ' Fills DocHeader field by field, leaving the file position just after the 78-byte
            ' header, where the index list begins.
            FileGet(FileNum, DocHeader)

            If SaveMapFile Then
                SBMap.AppendLine("Header Title:")
                For TitleIdx As Integer = 0 To DocHeader.Title.Length - 1
                    SBMap.AppendLine(TitleIdx & vbTab & DocHeader.Title(TitleIdx) & " " & Chr(DocHeader.Title(TitleIdx)))
                Next
                SBMap.AppendLine("Header Version: " & BytesToNum(DocHeader.Version, True))
                SBMap.AppendLine("Header ModificationNumber: " & BytesToNum(DocHeader.ModificationNumber, True))
                SBMap.AppendLine("Header CreatorApp:")
                For CreatorIdx As Integer = 0 To DocHeader.CreatorApp.Length - 1
                    SBMap.AppendLine(CreatorIdx & vbTab & DocHeader.CreatorApp(CreatorIdx) & " " & Chr(DocHeader.CreatorApp(CreatorIdx)))
                Next
                SBMap.AppendLine("Header AppInfoID: " & BytesToNum(DocHeader.AppInfoID, True))
                SBMap.AppendLine("Header SortInfoID: " & BytesToNum(DocHeader.SortInfoID, True))
                SBMap.AppendLine("Header NextRecordListID: " & BytesToNum(DocHeader.NextRecordListID, True))
                SBMap.AppendLine()

            End If
            TextFileStart = BytesToNum(DocHeader.AppInfoID, True)

            ' NumRec is 2 bytes big-endian, so the bytes 0 and 20 give 20 records.
            NumRecs = BytesToNum(DocHeader.NumRec, True)
            Dim Title As String = cHtml.ByteArrayToString(DocHeader.Title)
            If SaveMapFile Then
                SBMap.AppendLine("Numrec: " & NumRecs)
                SBMap.AppendLine("Title: " & Title)
            End If

            ' Keeps only the text before the first null, since the 32-byte name field is padded.
            cHtml.CutOffNull(Title)
            cLog.AddAction("Title: " & Title)

            ' If NumRecs is 0 this gives an empty array, and reading TextIndex(0) below throws,
            ' ending in the Catch with False.
            ReDim TextIndex(NumRecs - 1)

            'Now step through the index of text dividers
            ' - this is also all the text in text files
            cLog.AddAction("Reading index records")
            Dim LoopC As Integer
            ' Each FileGet reads the next 8-byte entry, so after this loop the file position is 79
            ' + 8×NumRecs, the first byte after the index list.
            For LoopC = 0 To NumRecs - 1
                Index = New IndexType
                FileGet(FileNum, Index)
                TextIndex(LoopC) = Index
            Next

            If SaveMapFile Then
                SBMap.AppendLine("First 1000 bytes after index records")
                For LoopC = Seek(FileNum) To Seek(FileNum) + 1000
                    SBMap.AppendLine(LoopC & vbTab & TheText.Chars(LoopC))
                Next
            End If

            ' 1-based position of record 0, which holds the DB header rather than text.
            StartOfFirstIndex = BytesToNum(TextIndex(0).FileOffset, True) + 1

            Dim GuessTextFileEnd As Integer
            ' Number of bytes between the end of the index list and record 0. Example: 20 records
            ' end the list at byte 238, so Seek returns 239; with record 0 at offset 240,
            ' StartOfFirstIndex is 241 and the gap is 2.
            GuessTextFileEnd = StartOfFirstIndex - Seek(FileNum) 'skip the rubbish after the index entries
            If PDBFormat Then

                If DataType = "TEXtREAd" Then
                    ' For TEXtREAd, any gap between the index list and record 0 switches record
                    ' start positions to the gap-adjusted formula used in the loop below.
                    If Seek(FileNum) <> StartOfFirstIndex Then
                        TextlEOF = True

                    Else
                        TextlEOF = False
                    End If
                End If

                ' Moves to record 0 so the DB header read next comes from its stated offset rather
                ' than from the gap bytes.
                Seek(FileNum, StartOfFirstIndex)

            End If

            ' PNRdPPrs uses the DropHeaderType order; every other type reads DBHeaderType from the
            ' current position, which for the non-PDBFormat types is straight after the index
            ' list.
            If DataType = "PNRdPPrs" Then 'Time to get funky and work out what the world DropMobi means.
                FileGet(FileNum, DropHeader)

                Size = BytesToNum(DropHeader.StoryLen, True)

                DocVersion = BytesToNum(DropHeader.Version, True)
            Else
                FileGet(FileNum, DBHeader)
                Size = BytesToNum(DBHeader.StoryLen, True)
                DocVersion = BytesToNum(DBHeader.Version, True)
            End If
            If DocVersion = Compressed Then
                IsCompressed = True
            ElseIf DocVersion = UNCOMPRESSED Then
                IsCompressed = False
            Else
                ' FileClose with no arguments closes every file opened with FileOpen, including
                ' FileNum, before the exception reaches the Catch.
                FileClose()
                Throw New Exception(cLang.GetTranslation("Error in file"))
            End If

            ' Size is the uncompressed story length at this point; Buf gets Size*3+1 bytes of
            ' headroom. Size is then reused as each record's chunk length in the loop below.
            ReDim Buf(Size * 3)
            BufIdx = 0

            ' With a non-zero AppInfo offset the gap is taken as 2, which makes the gap-adjusted
            ' start equal to offset+1, the same as the plain formula.
            If TextFileStart > 0 Then
                GuessTextFileEnd = 2
            End If

            ' From here on all record bytes come from TheText, so the binary handle is no longer
            ' needed.
            FileClose(FileNum)

            Dim aTextChunk() As Byte

            ' Now read the text from the recs
            RaiseEvent Progress("Found " & NumRecs & " parts. Unpacking ...", 0, 1)
            ' Record 0 is the DB header, so text starts at record 1 and progress counts NumRecs-1
            ' parts.
            For LoopC = 1 To NumRecs - 1
                RaiseEvent Progress("Processing part " & LoopC & " of " & NumRecs, NumRecs - 1, LoopC)
                If TextlEOF Then
                    ' With gap G the start is offset+G-1: G=2 gives offset+1, the plain 1-based
                    ' position, while G=4 starts two bytes later.
                    StartPos = BytesToNum(TextIndex(LoopC).FileOffset, True) + (GuessTextFileEnd) - 1
                Else
                    StartPos = BytesToNum(TextIndex(LoopC).FileOffset, True) + 1
                End If

                Dim EOT As Integer
                ' The last record runs to the end of the file; FileLen is the byte count, which is
                ' also the 1-based position of the last byte.
                If LoopC = NumRecs - 1 Then
                    EOT = FileLen(Filename)
                Else
                    If TextlEOF Then
                        EOT = BytesToNum(TextIndex(LoopC + 1).FileOffset, True) + (GuessTextFileEnd) - 1
                    Else
                        EOT = BytesToNum(TextIndex(LoopC + 1).FileOffset, True) + 1
                    End If
                End If

                ' Both ends are inclusive, so the chunk reaches the next record's first byte.
                ' Example: a record at offset 1000 with the next at 5096 gives StartPos 1001, EOT
                ' 5097 and Size 4097.
                Size = EOT - StartPos + 1
                If IsEncrypted Then
                    ' BOOKMOBI chunks are taken two bytes shorter than the span between index
                    ' offsets.
                    Size = Size - 2
                End If
                SBMap.AppendLine("Chunk size: " & Size)

                ' Mid$ returns fewer characters when Size runs past the end of TheText, so the
                ' chunk can be shorter than Size.
                aTextChunk = cHtml.StringToByteArray(Mid$(TheText, StartPos, Size))
                If IsCompressed Then
                    ' Decompress appends to Buf after what earlier records produced; on False the
                    ' trace is saved first, and the thrown exception then reaches the Catch.
                    If Decompress(aTextChunk, Size, SaveMapFile, SBMap) = False Then
                        If SaveMapFile Then
                            cFile.WriteTextFile(MapFilename, SBMap.ToString, False)
                        End If
                        Throw New Exception("Decompress failed on chunk " & LoopC & " of " & NumRecs)
                    End If
                Else
                    ' A chunk ends with the next record's first byte, which Decompress steps back
                    ' over; here it is left out, but for the last record.
                    ConvertedString &= Left(cHtml.ByteArrayToString(aTextChunk), Size - If(LoopC < NumRecs - 1, 1, 0))
                End If
            Next LoopC

            RaiseEvent Progress("Unpacked " & NumRecs - 1 & " parts.", 0, 1)
            If IsCompressed Then
                ' All of Buf is converted, not only the BufIdx bytes written, before cText.cTrim
                ' is applied to the result.
                ConvertedString = cHtml.ByteArrayToString(Buf)
                ConvertedString = cText.cTrim(ConvertedString)
            End If

            aTextChunk = Nothing
            Buf = Nothing
            If SaveMapFile Then
                cFile.WriteTextFile(MapFilename, SBMap.ToString, False)
            End If
            FileIsOK = True
        Catch ex As Exception
            FileIsOK = False
            ' Closes any file still open when the exception came from the index or header reads.
            FileClose()
            cLog.ShowMinorError(ex, Reflection.MethodBase.GetCurrentMethod, False)
            ' For BOOKMOBI files the user is asked to send the file in, and cFile.RunFile is given
            ' the file's folder.
            If IsEncrypted Then
                MsgBox("You're welcome to email a copy of your PRC/PDB file to author@example.com for testing purposes.")
                cFile.RunFile(cFile.PathOnly(Filename))
            End If
        End Try
' Every GoTo ExitSub path arrives here with FileIsOK still False; the mouse cursor is restored on
' every path.
ExitSub:
        NormalMouse()
        Return FileIsOK
    End Function

    ''' <summary>
    ''' Decodes one record into the shared Buf starting at BufIdx, so ConvertFile must size Buf and
    ''' reset BufIdx before the first record. Each command byte selects one of four actions, and the
    ''' loop runs until LoopC reaches Size. Any exception, such as writing past Buf or reading past
    ''' DataArray, is logged and turns the result into False.
    ''' </summary>
    Private Function Decompress(ByRef DataArray() As Byte, ByVal Size As Integer, ByVal MapToFile As Boolean, ByRef SBMap As StringBuilder) As Boolean
        Dim LoopC As Integer
        Dim CNT As Integer
        Dim IDX As Integer
        Dim Ch1 As Short
        Dim Ch2 As Short
        Dim Ch3 As Integer
        Dim DataSize As Integer
        Try
            Decompress = True
            ' DataSize is the last valid index of DataArray, not its length.
            DataSize = DataArray.Length - 1
            LoopC = 0
            If MapToFile Then
                SBMap.AppendLine("First 150 bytes of chunk:")
                For PeekIdx As Integer = 0 To 150 'Just a quick look ok.
                    SBMap.AppendLine(DataArray(PeekIdx) & " " & Chr(DataArray(PeekIdx)))
                    If PeekIdx >= DataSize Then
                        Exit For
                    End If
                Next
            End If

            ' A Do ... Loop While body runs at least once, so an empty chunk throws on
            ' DataArray(0) and returns False.
            Do
                Ch1 = DataArray(LoopC)
                Select Case Ch1
                    ' A literal byte is copied to Buf unchanged; 0 is matched here before the 1 to
                    ' 8 case below.
                    Case 0, 9 To &H7FS ' Copy character as is after increasing LoopC
                        If MapToFile Then
                            SBMap.AppendLine("O-CHR: " & Chr(Ch1) & vbTab & "C: " & BufIdx & " " & Chr(Ch1))
                        End If
                        Buf(BufIdx) = Ch1
                        BufIdx = BufIdx + 1
                        LoopC = LoopC + 1
                    ' Bytes 1 to 8 give a count of raw bytes that follow: 3 followed by "abc"
                    ' copies "abc" and moves LoopC on by 4.
                    Case 1 To &H8S
                        If MapToFile Then
                            SBMap.Append("O-CPY: ")
                        End If
                        ' A run split across records copies only the bytes present in this chunk.
                        If LoopC + Ch1 > DataSize Then
                            SBMap.AppendLine("Not enough bytes to decompress string. (Need " & (LoopC + Ch1).ToString & " but there are only " & (DataSize).ToString)
                            SBMap.AppendLine("Remaining bytes are at beginning of next chunk.")
                        End If
                        For CNT = 1 To Ch1
                            If LoopC + CNT <= DataSize Then
                                Buf(BufIdx) = DataArray(LoopC + CNT)
                                BufIdx = BufIdx + 1
                                If MapToFile Then
                                    SBMap.Append(Chr(Buf(BufIdx)))
                                End If
                            Else
                                SBMap.AppendLine("Exiting decompress loop - " & ((LoopC + Ch1) - DataSize).ToString & " chars needed from next chunk.")
                                Exit For
                            End If
                        Next
                        If MapToFile Then
                            SBMap.AppendLine()
                        End If
                        ' LoopC moves past the full run even when fewer bytes were copied, so the
                        ' run's bytes are never read as commands.
                        LoopC = LoopC + Ch1 + 1
                    ' Bytes 0x80 to 0xBF start a two-byte back-reference holding 11 bits of
                    ' distance and 3 bits of length minus 3.
                    Case &H80 To &HBF
                        If MapToFile Then
                            SBMap.Append("O-IDX: " & Ch1)
                        End If
                        ' When the chunk is only two bytes long, decoding stops at the first pair
                        ' byte and goes straight to the final step back of BufIdx.
                        If DataSize = 1 Then
                            Exit Do
                        End If
                        LoopC = LoopC + 1

                        If LoopC > DataSize Then
                            Throw New Exception(cLang.GetTranslation("Next char missing in DecompressAndSave") & "Expected another byte but there wasn't one.")
                        End If

                        Ch2 = DataArray(LoopC)
                        If MapToFile Then
                            SBMap.Append("," & Ch2)
                        End If
                        CNT = 0
                        IDX = 0
                        ' Joins the pair into one 16-bit value with the first byte high.
                        Ch3 = ShiftThenSum(Ch1, Ch2, 8)
                        ' CNT holds the distance back and IDX the number of bytes to copy.
                        ' Example: bytes 0x80 and 0x41 give 0x8041; masked to 0x41 = 65 and
                        ' shifted right 3 this is distance 8; the low 3 bits are 1, so 4 bytes are
                        ' copied.
                        CNT = ShiftRight(Ch3 And &H3FFFS, 3)
                        IDX = CShort(Ch3 And (ShiftLeft(1, 3) - 1)) + 3

                        If MapToFile Then
                            SBMap.Append(",CNT=" & IDX & ",BACK=" & CNT & vbTab & "C: " & BufIdx & " [")
                        End If

                        Do While IDX > 0
                            ' A distance greater than the bytes decoded so far, counted across all
                            ' records, would point before the start of Buf.
                            If CNT > BufIdx Then
                                Throw New Exception(cLang.GetTranslation("Index value too high in DecompressAndSave"))
                            End If
                            ' Copies one byte at a time, so a distance shorter than the length
                            ' repeats recent output: distance 1 and length 5 after "a" add
                            ' "aaaaa".
                            Buf(BufIdx) = Buf(BufIdx - CNT)
                            If MapToFile Then
                                SBMap.Append(Chr(Buf(BufIdx)))
                            End If
                            BufIdx = BufIdx + 1
                            IDX = IDX - 1
                        Loop

                        If MapToFile Then
                            SBMap.AppendLine("]")
                        End If
                        LoopC = LoopC + 1
                    ' Bytes 0xC0 to 0xFF stand for a space followed by the byte minus 0x80; 0xE5
                    ' gives a space then 0x65.
                    Case &HC0S To &HFFS
                        Buf(BufIdx) = &H20S
                        BufIdx = BufIdx + 1
                        Buf(BufIdx) = Ch1 - &H80S
                        If MapToFile Then
                            SBMap.AppendLine("O-SPC: " & Ch1 & vbTab & "C: " & BufIdx & " [ " & Chr(Buf(BufIdx)) & "]")

                        End If
                        BufIdx = BufIdx + 1
                        LoopC = LoopC + 1
                End Select

            Loop While LoopC < Size
            ' The next Decompress call writes over the slot released here.
            BufIdx = BufIdx - 1
        Catch ex As Exception
            ' The result was set True at the start; any exception flips it to False after logging.
            Decompress = False
            cLog.ShowMinorError(ex, Reflection.MethodBase.GetCurrentMethod, False)
        End Try

    End Function
    '***************************************

    Public Function BytesToNum(ByRef ByteArray() As Byte, ByVal bUnsigned As Boolean) As Long
        ' Reads the array as a big-endian integer: the last byte is worth 1 and each earlier one
        ' 256 times more, so {0x10, 0x00} gives 4096. With bUnsigned False, a first byte above
        ' 0x7F counts as negative: {0xFF, 0xFE} gives 254 - 256 = -2, and unsigned it gives 65534.
        ' A one-byte array skips the loop, so it is never read as negative. An empty array throws,
        ' is logged and returns 0.
        Dim LastIndex As Short
        Dim Mult As Long
        Dim LoopC As Integer
        Dim longVal As Long

        Mult = 1
        longVal = 0
        Try
            ' LastIndex is a Short, so arrays longer than 32,768 bytes overflow here and fall to
            ' the Catch, returning 0.
            LastIndex = CShort(ByteArray.Length - 1)
            longVal = longVal + ByteArray(LastIndex)

            For LoopC = LastIndex - 1 To 0 Step -1
                Mult = Mult * 256
                If LoopC > 0 Then
                    longVal = longVal + ByteArray(LoopC) * Mult
                Else
                    If ByteArray(LoopC) > &H7FS And bUnsigned = False Then
                        longVal = longVal + (ByteArray(LoopC) - &H100S) * Mult
                    Else
                        longVal = longVal + ByteArray(LoopC) * Mult
                    End If
                End If
            Next LoopC
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
        BytesToNum = longVal

    End Function

    ''' <summary>
    ''' Writes Num's four hex digits as four 4-character bit strings, high digit first: 0x1A3 pads
    ''' to "01A3" and gives "0000", "0001", "1010", "0011". Hex of a negative Short gives its 16-bit
    ''' two's complement, so -1 gives "1111" four times.
    ''' </summary>
    Private Sub LongToBin(ByVal Num As Short, ByRef Hi1Bin As String, ByRef Hi2Bin As String, ByRef Lo1Bin As String, ByRef Lo2Bin As String)
        Dim Hi1Char, Hi2Char As String
        Dim Lo1Char, Lo2Char As String
        Dim HexString As String

        HexString = Hex(Num)
        If Len(HexString) < 4 Then
            HexString = New String("0", 4 - Len(HexString)) & HexString
        End If

        Hi1Char = Left(HexString, 1)
        Hi2Char = Mid(HexString, 2, 1)
        Lo1Char = Mid(HexString, 3, 1)
        Lo2Char = Right(HexString, 1)

        Hi1Bin = HexCharToBin(Hi1Char)
        Hi2Bin = HexCharToBin(Hi2Char)
        Lo1Bin = HexCharToBin(Lo1Char)
        Lo2Bin = HexCharToBin(Lo2Char)

    End Sub

    ''' <summary>
    ''' Splits Num's hex form into high and low 4-bit strings, using only its first and last hex
    ''' digits; 5 pads to "05" and gives "0000" and "0101".
    ''' </summary>
    Private Sub IntToBin(ByVal Num As Short, ByRef HiBin As String, ByRef LoBin As String)
        Dim HiChar, LoChar As String
        Dim HexString As String

        HexString = Hex(Num)
        If Len(HexString) < 2 Then
            HexString = New String("0", 2 - Len(HexString)) & HexString
        End If

        HiChar = Left(HexString, 1)
        LoChar = Right(HexString, 1)


        HiBin = HexCharToBin(HiChar)
        LoBin = HexCharToBin(LoChar)

    End Sub

    ''' <summary>
    ''' Maps one uppercase hex digit to its 4-bit string; any other input, including a lowercase
    ''' digit, yields "0000".
    ''' </summary>
    Private Function HexCharToBin(ByVal HexChar As String) As String

        Dim BinString As String

        Select Case HexChar
            Case "0"
                BinString = "0000"
            Case "1"
                BinString = "0001"
            Case "2"
                BinString = "0010"
            Case "3"
                BinString = "0011"
            Case "4"
                BinString = "0100"
            Case "5"
                BinString = "0101"
            Case "6"
                BinString = "0110"
            Case "7"
                BinString = "0111"
            Case "8"
                BinString = "1000"
            Case "9"
                BinString = "1001"
            Case "A"
                BinString = "1010"
            Case "B"
                BinString = "1011"
            Case "C"
                BinString = "1100"
            Case "D"
                BinString = "1101"
            Case "E"
                BinString = "1110"
            Case "F"
                BinString = "1111"
            Case Else
                BinString = "0000"
        End Select
        HexCharToBin = BinString
    End Function

    ''' <summary>
    ''' Pads the bit string with leading zeros to 4, 8 or 16 characters, chosen by its length, then
    ''' converts each group of four: "101" gives "5", "1111111" pads to "01111111" and gives "7F",
    ''' and 9 to 16 bits give four hex digits.
    ''' </summary>
    Private Function BinToHex(ByVal AnyByteBinString As String) As String

        If Len(AnyByteBinString) > 8 Then
            If Len(AnyByteBinString) < 16 Then
                AnyByteBinString = New String("0", 16 - Len(AnyByteBinString)) & AnyByteBinString
            End If
            BinToHex = BinToHexChar(Left(AnyByteBinString, 4)) & BinToHexChar(Mid(AnyByteBinString, 5, 4)) & BinToHexChar(Mid(AnyByteBinString, 9, 4)) & BinToHexChar(Right(AnyByteBinString, 4))
        ElseIf Len(AnyByteBinString) > 4 Then
            If Len(AnyByteBinString) < 8 Then
                AnyByteBinString = New String("0", 8 - Len(AnyByteBinString)) & AnyByteBinString
            End If
            BinToHex = BinToHexChar(Left(AnyByteBinString, 4)) & BinToHexChar(Right(AnyByteBinString, 4))
        Else
            If Len(AnyByteBinString) < 4 Then
                AnyByteBinString = New String("0", 4 - Len(AnyByteBinString)) & AnyByteBinString
            End If
            BinToHex = BinToHexChar(AnyByteBinString)
        End If
    End Function

    ''' <summary>
    ''' Reverse of HexCharToBin: expects exactly four '0' or '1' characters and returns "0" for
    ''' anything else.
    ''' </summary>
    Private Function BinToHexChar(ByVal FourByteBinString As String) As String

        Dim HexChar As String

        Select Case FourByteBinString
            Case "0000"
                HexChar = "0"
            Case "0001"
                HexChar = "1"
            Case "0010"
                HexChar = "2"
            Case "0011"
                HexChar = "3"
            Case "0100"
                HexChar = "4"
            Case "0101"
                HexChar = "5"
            Case "0110"
                HexChar = "6"
            Case "0111"
                HexChar = "7"
            Case "1000"
                HexChar = "8"
            Case "1001"
                HexChar = "9"
            Case "1010"
                HexChar = "A"
            Case "1011"
                HexChar = "B"
            Case "1100"
                HexChar = "C"
            Case "1101"
                HexChar = "D"
            Case "1110"
                HexChar = "E"
            Case "1111"
                HexChar = "F"
            Case Else
                HexChar = "0"
        End Select

        BinToHexChar = HexChar

    End Function

    ''' <summary>
    ''' Moves the last character to the front Count times: "0011" rotated once gives "1001".
    ''' </summary>
    Private Function RotateBinRight(ByVal BinString As String, ByVal Count As Short) As String
        Dim LoopC As Short
        For LoopC = 1 To Count
            BinString = BinString.Substring(BinString.Length - 1, 1) & BinString.Substring(0, BinString.Length - 1)
        Next LoopC
        Return BinString
    End Function

    ''' <summary>
    ''' Moves the first character to the end Count times: "0011" rotated once gives "0110".
    ''' </summary>
    Private Function RotateBinLeft(ByVal BinString As String, ByVal Count As Short) As String
        Dim LoopC As Short

        For LoopC = 1 To Count
            BinString = BinString.Substring(1) & BinString.Substring(0, 1)
        Next LoopC

        Return BinString
    End Function

    ''' <summary>
    ''' Drops the last character and puts "0" in front Count times, keeping the length: "1011"
    ''' shifted once gives "0101".
    ''' </summary>
    Private Function ShiftBinRight(ByVal BinString As String, ByVal Count As Short) As String

        Dim LoopC As Short

        For LoopC = 1 To Count
            BinString = "0" & BinString.Substring(0, BinString.Length - 1)
        Next LoopC

        ShiftBinRight = BinString

    End Function

    ''' <summary>
    ''' Drops the first character and appends "0" Count times, keeping the length: "1011" shifted
    ''' once gives "0110".
    ''' </summary>
    Private Function ShiftBinLeft(ByVal BinString As String, ByVal Count As Short) As String

        Dim LoopC As Short

        For LoopC = 1 To Count
            BinString = Mid$(BinString, 2) & "0"
        Next LoopC

        ShiftBinLeft = BinString

    End Function

    '***************************************
    Private Function ShiftThenSum(ByVal Ch1 As Short, ByVal Ch2 As Short, ByVal Count As Integer) As Integer

        ' Both values are masked to their low byte before shifting, so a Short's sign bits cannot
        ' leak in, and the sum is built as an Integer. Example: 0x85 and 0x41 with Count 8 give
        ' 0x8541.
        Return ((Ch1 And &HFF) << (Count)) + (Ch2 And &HFF)

    End Function
    '***************************************

    '***************************************
    Private Function ShiftRight(ByVal I As Short, ByVal ShiftCount As Integer) As Integer

        ' The >> operator on a Short is arithmetic, so negative input stays negative; masking the
        ' count with 15 keeps it within the 16-bit width. 0x41 shifted by 3 gives 8.
        Return I >> (ShiftCount And 15)

    End Function
    '***************************************

    '***************************************
    Private Function ShiftLeft(ByVal I As Short, ByVal ShiftCount As Integer) As Integer

        ' The shift happens in Short before widening to Integer, so bits moved past 16 are lost;
        ' ShiftLeft(1, 3) is 8.
        Return I << (ShiftCount And 15)
    End Function
    '***************************************

End Class
