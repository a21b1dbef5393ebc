' Aligns the timed text of the .txt_1 records with a reference text read from the file named in
' tbxTextHand, then rewrites the records so their wording follows that text while keeping the
' record timings. TextRevise loads every record into sentences and per-character entries. It
' matches each reference character to a nearby equal character, drops matches that break order,
' and fills each unmatched run into the positions between its matched neighbours. It then replaces
' all .txt_1 files with a single 0.txt_1, passing each rebuilt sentence to splitWords, which uses
' isInList to cut it at punctuation and share out its time span.
Imports System.IO
Partial Public Class FormMain
    Inherits Form

    ''' <summary>
    ''' Returns True once 0.txt_1 has been written. It returns False when the length ratio check
    ''' fails or when any exception is caught. For example, a folder with no .txt_1 file leaves
    ''' theWords as Nothing, so reading its Length throws. A record cut short also ends the method
    ''' this way.
    ''' </summary>
    Private Function TextRevise() As Boolean
        Dim sr As StreamReader = Nothing
        Try
            If cbxUILanguage.Checked = True Then
                tbxProcessing.Text = "I'm Checking the Text and Divide."
            Else
                tbxProcessing.Text = "正在核对文本及划分字句单元"
            End If

            fl_Time.Waiting(1)

            ' RunShowRevising runs on its own thread alongside the work below; it is joined only
            ' on the success path, after the bar has been set to 100.
            Dim oThread As New Threading.Thread(AddressOf RunShowRevising)

            pgbProcessing.Value = 0
            pgbProcessing_Value_Float = pgbProcessing.Value
            oThread.Start()

            'Sec 1: Analyze the Baidu Result.

            'Sec 1.1: Read the Sentences.
            Dim theSens() As struWord
            Dim theWords() As struWord

            ' Every .txt_1 file of the pieces is input. Each record is three lines (start time,
            ' text, end time), and all files are read as one continuous character stream.
            Dim fileNames() As String = Directory.GetFiles(Trim(tbxWav.Text) & theWavDir, "*.txt_1")
            Dim i As Integer = 0
            Dim iChr As Integer = 0
            Dim iSen As Integer = 0
            Dim iWord As Integer = 0
            Dim iIndex As Integer = 0
            ' iChr carries on across sentences and files, so chrIndexStart and chrIndexEnd are
            ' positions in one text made of all sentences joined in file order.
            For iFile = 0 To fileNames.Length - 1
                sr = New StreamReader(fileNames(iFile))
                While sr.EndOfStream <> True
                    ReDim Preserve theSens(iSen)
                    theSens(iSen).startTime = sr.ReadLine
                    theSens(iSen).word = sr.ReadLine
                    ' Drops the first character, the one-character prefix that the writer below
                    ' puts back as "w". An empty text line makes Substring throw, which ends the
                    ' method with False.
                    theSens(iSen).word = theSens(iSen).word.Substring(1, theSens(iSen).word.Length - 1)
                    theSens(iSen).wordIndex = iSen
                    theSens(iSen).chrIndexStart = iChr
                    ' Example: with iChr = 12 and text "abcd" the sentence spans 12 to 15, and the
                    ' next sentence starts at 16.
                    theSens(iSen).chrIndexEnd = theSens(iSen).chrIndexStart + theSens(iSen).word.Length - 1
                    iChr = theSens(iSen).chrIndexEnd + 1
                    theSens(iSen).endTime = sr.ReadLine
                    theSens(iSen).echoIndex = -1

                    'Sec 1.2: Divide words.
                    ReDim Preserve theWords(theSens(iSen).chrIndexEnd)
                    iWord = 0
                    For Each character As Char In theSens(iSen).word
                        theWords(theSens(iSen).chrIndexStart + iWord).word = character
                        theWords(theSens(iSen).chrIndexStart + iWord).instanded = False
                        theWords(theSens(iSen).chrIndexStart + iWord).wordIndex = theSens(iSen).chrIndexStart + iWord
                        theWords(theSens(iSen).chrIndexStart + iWord).echoIndex = -1
                        iWord = iWord + 1
                    Next

                    iSen = iSen + 1
                End While
                sr.Close()
                sr.Dispose()
            Next

            sr = New StreamReader(tbxTextHand.Text)
            Dim handText As String = sr.ReadToEnd
            sr.Close()
            Dim theHandWord() As struWord
            ' One entry per character of the reference text, line breaks included; echoIndex -1
            ' means no recognized character is matched yet.
            ReDim theHandWord(handText.Length - 1)
            For iWord = 0 To handText.Length - 1
                theHandWord(iWord).word = handText(iWord)
                theHandWord(iWord).wordIndex = iWord
                theHandWord(iWord).echoIndex = -1
            Next

            ' iLength is the half-width of the search window below, and iPercentage maps a
            ' reference position to its expected recognized position. Example: 100 recognized and
            ' 80 reference characters give a ratio of 1.25, which passes the 0.7 to 1.5 check, and
            ' a window of ±20.
            Dim iLength As Integer = Math.Abs(theWords.Length - theHandWord.Length)
            Dim iPercentage As Single = theWords.Length / theHandWord.Length
            ' Outside this range the texts are taken as too different to align; Exit Function
            ' returns the default False.
            If iPercentage < 0.7 Or iPercentage > 1.5 Then
                If cbxUILanguage.Checked = True Then
                    MsgBox("Please Check the Text and fix it and wav file.", , "错误提示")
                Else
                    MsgBox("请检查文本及相应的wav文件，出现较大的字词更改或语音内容更改。", , "错误提示")
                End If
                tbxProcessing.Text = ""
                cbxMode_Auto.Checked = True
                Exit Function
            End If

            'Sec 1.3: Locate words with word in respone list.
            Dim theSearchWords() As struWord
            Dim gotPosition As Integer
            Dim gotPositionPercentage As Integer
            For iWord = 0 To theHandWord.Length - 1
                ' The window runs from the expected position minus iLength to the expected
                ' position plus iLength, clamped to the bounds of theWords.
                gotPosition = Int(iWord * iPercentage) - iLength
                If gotPosition < 0 Then
                    gotPosition = 0
                ElseIf gotPosition > theWords.Length - 1 Then
                    gotPosition = theWords.Length - 1
                End If
                gotPositionPercentage = Int(iWord * iPercentage) + iLength
                If gotPositionPercentage > theWords.Length - 1 Then
                    gotPositionPercentage = theWords.Length - 1
                End If

                ReDim theSearchWords(gotPositionPercentage - gotPosition)
                Dim theSearchWords_Before(gotPositionPercentage - gotPosition) As struWord
                Dim theSearchWords_After(gotPositionPercentage - gotPosition) As struWord

                ' Before holds the centre and the positions below it in falling order; After holds
                ' the positions above it in rising order. Interleaving the two gives a
                ' nearest-first search. Example: with 100 recognized and 90 reference characters,
                ' reference position 30 has centre 33, window 23 to 43, and search order 33, 34,
                ' 32, 35, 31 and so on.
                iChr = 0
                For i = Int(iWord * iPercentage) To gotPosition Step -1
                    theSearchWords_Before(iChr) = theWords(i)
                    iChr = iChr + 1
                Next

                iChr = 0
                For i = Int(iWord * iPercentage) + 1 To gotPositionPercentage
                    theSearchWords_After(iChr) = theWords(i)
                    iChr = iChr + 1
                Next

                iIndex = 0
                Dim iLen As Integer = gotPositionPercentage - gotPosition

                ' Slots never filled keep a default word, which marks that side as used up; once
                ' both sides are used up, theSearchWords is cut to the entries placed. The two
                ' arrays hold iLen + 1 real entries in total, which is exactly the size of
                ' theSearchWords.
                For iChr = 0 To iLen
                    Dim before As Boolean = False
                    Dim after As Boolean = False

                    If theSearchWords_Before(iChr).word <> Nothing Then
                        theSearchWords(iIndex) = theSearchWords_Before(iChr)
                        iIndex = iIndex + 1
                    Else
                        before = True
                    End If

                    If theSearchWords_After(iChr).word <> Nothing Then
                        theSearchWords(iIndex) = theSearchWords_After(iChr)
                        iIndex = iIndex + 1
                    Else
                        after = True
                    End If

                    If before = True And after = True Then
                        ReDim Preserve theSearchWords(iIndex - 1)
                        Exit For
                    End If
                Next

                ' The first equal character in search order wins. Two reference characters can end
                ' up on the same recognized position; the crossing pass below removes such pairs,
                ' because equal indices count as crossing.
                For i = 0 To theSearchWords.Length - 1
                    If theHandWord(iWord).word = theSearchWords(i).word Then
                        theHandWord(iWord).echoIndex = theSearchWords(i).wordIndex
                        Exit For
                    End If
                Next
            Next

            Dim iCrossCountMax As Integer
            Dim iCrossCountMaxIndex As Integer
            'Sec 1.5: Kick out word crossing the Query List.
            Do
                For iWord = 0 To theHandWord.Length - 1
                    theHandWord(iWord).crossCount = 0
                    If theHandWord(iWord).echoIndex <> -1 Then
                        For i = 0 To theHandWord.Length - 1
                            If theHandWord(i).echoIndex <> -1 Then
                                If i > iWord Then
                                    If theHandWord(iWord).echoIndex >= theHandWord(i).echoIndex Then
                                        theHandWord(iWord).crossCount = theHandWord(iWord).crossCount + 1
                                    End If
                                ElseIf i < iWord Then
                                    If theHandWord(iWord).echoIndex <= theHandWord(i).echoIndex Then
                                        theHandWord(iWord).crossCount = theHandWord(iWord).crossCount + 1
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next

                iCrossCountMax = 0
                iCrossCountMaxIndex = 0
                For iWord = 0 To theHandWord.Length - 1
                    If theHandWord(iWord).crossCount > iCrossCountMax Then
                        iCrossCountMax = theHandWord(iWord).crossCount
                        ' For reference entries wordIndex equals the array position, so it indexes
                        ' theHandWord directly.
                        iCrossCountMaxIndex = theHandWord(iWord).wordIndex
                    End If
                Next
                If iCrossCountMax > 0 Then
                    theHandWord(iCrossCountMaxIndex).echoIndex = -1
                Else
                    Exit Do
                End If
            Loop

            'Find the blocks with -1. Ask the first one and last one with stable data.
            Dim theHandWord_Block As ArrayList = New ArrayList
            Dim theHandWord_Block_Single() As struWord
            iIndex = 0
            ' Each run of unmatched characters becomes a block framed by the matched character
            ' just before it and the one just after it. A run at the very start is anchored by
            ' giving its first character echoIndex 0. A run at the very end is anchored by giving
            ' its last character the last recognized position. Each ReDim Preserve allocates a new
            ' array, so arrays already added to the list stay unchanged when the variable is
            ' reused for the next block.
            For iWord = 0 To theHandWord.Length - 1
                If theHandWord(iWord).echoIndex = -1 Then
                    If iIndex = 0 Then
                        If iWord > 0 Then
                            ReDim Preserve theHandWord_Block_Single(iIndex)
                            theHandWord_Block_Single(iIndex) = theHandWord(iWord - 1)
                            iIndex = iIndex + 1
                        Else
                            theHandWord(iWord).echoIndex = 0
                        End If
                    End If
                    ReDim Preserve theHandWord_Block_Single(iIndex)
                    theHandWord_Block_Single(iIndex) = theHandWord(iWord)
                    If iWord = theHandWord.Length - 1 Then
                        theHandWord(iWord).echoIndex = theWords.Length - 1
                        ' Stored again after echoIndex changes, so the block's last element
                        ' carries the end position.
                        theHandWord_Block_Single(iIndex) = theHandWord(iWord)
                        theHandWord_Block.Add(theHandWord_Block_Single)
                    End If
                    iIndex = iIndex + 1
                Else
                    If iIndex > 0 Then
                        If iWord <= theHandWord.Length - 1 Then
                            ReDim Preserve theHandWord_Block_Single(iIndex)
                            theHandWord_Block_Single(iIndex) = theHandWord(iWord)
                        End If
                        theHandWord_Block.Add(theHandWord_Block_Single)
                        iIndex = 0
                    End If
                End If
            Next

            For Each Single_Block As Object In theHandWord_Block
                Dim startIndex As Single = 0
                Dim endIndex As Single = 0
                Dim theHandWord_Block_Single_Arr() As struWord = CType(Single_Block, struWord())
                For iWord = 0 To theHandWord_Block_Single_Arr.Length - 1 Step 1
                    If iWord = 0 Then
                        startIndex = theHandWord_Block_Single_Arr(iWord).echoIndex
                    End If

                    If iWord = theHandWord_Block_Single_Arr.Length - 1 Then
                        endIndex = theHandWord_Block_Single_Arr(iWord).echoIndex
                    End If
                Next

                ' When the recognized span between the anchors has as many positions as the block
                ' has entries, characters are written one for one. Example: anchors at 10 and 14
                ' with three characters between them give 5 = 14 − 10 + 1, so entries 0 to 3
                ' overwrite positions 10 to 13 and position 14 is left as it is.
                If theHandWord_Block_Single_Arr.Length = endIndex - startIndex + 1 Then 'Pure Filled The Blank.

                    For i = 0 To theHandWord_Block_Single_Arr.Length - 2 Step 1
                        theWords(Int(startIndex) + i).word = theHandWord_Block_Single_Arr(i).word
                        theWords(Int(startIndex) + i).instanded = True
                        theWords(Int(startIndex) + i).echoIndex = -2
                    Next
                Else
                    ' Otherwise the entries are spread evenly over the span, with entry i placed
                    ' at startIndex + step × i, running from startIndex to endIndex. Example:
                    ' start 10, end 12 and six entries give a step of 0.4. When both ends
                    ' coincide, the entries are placed from startIndex − 1 up to just below
                    ' startIndex.
                    Dim stepString As Single = 0
                    If startIndex = endIndex Then
                        stepString = 1 / theHandWord_Block_Single_Arr.Length
                    Else
                        stepString = (endIndex - startIndex) / (theHandWord_Block_Single_Arr.Length - 1)
                    End If

                    If startIndex = endIndex Then
                        For i = 0 To theHandWord_Block_Single_Arr.Length - 1 Step 1
                            theHandWord_Block_Single_Arr(i).wordIndex = startIndex - 1 + stepString * i
                        Next
                    Else
                        For i = 0 To theHandWord_Block_Single_Arr.Length - 1 Step 1
                            theHandWord_Block_Single_Arr(i).wordIndex = startIndex + stepString * i
                        Next
                    End If

                    ' With equal ends the characters are packed into a single recognized entry. At
                    ' position 0, the characters before the anchor go in front of its text. At the
                    ' last position, those after the anchor are appended.
                    If startIndex = endIndex Then
                        For iLength = startIndex To endIndex
                            theWords(iLength).echoIndex = -2

                            If startIndex = 0 Then
                                Dim TheStr As String = ""
                                For i = 0 To theHandWord_Block_Single_Arr.Length - 2
                                    TheStr = TheStr & theHandWord_Block_Single_Arr(i).word
                                Next
                                theWords(0).word = TheStr & theWords(0).word
                                theWords(0).instanded = True
                            ElseIf endIndex = theWords.Length - 1 Then
                                Dim TheStr As String = ""
                                For i = 1 To theHandWord_Block_Single_Arr.Length - 1
                                    TheStr = TheStr & theHandWord_Block_Single_Arr(i).word
                                Next
                                theWords(iLength).word = theWords(iLength).word & TheStr
                                theWords(iLength).instanded = True
                            Else
                                For i = 1 To theHandWord_Block_Single_Arr.Length - 2
                                    If Math.Abs(Int(theHandWord_Block_Single_Arr(i).wordIndex)) = iLength Then
                                        theWords(iLength).word = theWords(iLength).word & theHandWord_Block_Single_Arr(i).word
                                        theWords(iLength).instanded = True
                                    End If
                                Next
                            End If
                        Next
                    Else
                        ' Each position from startIndex to endIndex − 1 is rebuilt from the block
                        ' characters whose placed position rounds down to it. The start anchor's
                        ' position therefore also takes the anchor's own character, and the end
                        ' anchor's position is not changed here. echoIndex -2 marks a position as
                        ' filled.
                        For iLength = startIndex To endIndex - 1
                            If theWords(iLength).instanded = False Then
                                theWords(iLength).word = ""
                            Else
                                theWords(iLength).word = Strings.Left(theWords(iLength).word, theWords(iLength).word.Length - 1)
                            End If
                            theWords(iLength).echoIndex = -2

                            Dim TheStr As String = ""
                            For i = 0 To theHandWord_Block_Single_Arr.Length - 1
                                If Int(theHandWord_Block_Single_Arr(i).wordIndex) = iLength Then
                                    TheStr = TheStr & theHandWord_Block_Single_Arr(i).word
                                End If
                            Next

                            theWords(iLength).word = theWords(iLength).word & TheStr
                            theWords(iLength).instanded = True
                        Next
                    End If
                End If
            Next

            ' Matched reference characters write their own index back into the recognized entry
            ' they point to, replacing -1 or -2 there.
            For iWord = 0 To theHandWord.Length - 1
                If theHandWord(iWord).echoIndex <> -1 Then
                    theWords(theHandWord(iWord).echoIndex).echoIndex = iWord
                End If
            Next

            ' Entries still at -1, neither matched nor filled, are emptied and given -1 times so
            ' they add nothing to the rebuilt sentences.
            For iWord = 0 To theWords.Length - 1
                If theWords(iWord).echoIndex = -1 Then
                    theWords(iWord).word = ""
                    theWords(iWord).startTime = -1
                    theWords(iWord).endTime = -1
                End If
            Next

            ' The input files are deleted before 0.txt_1 is written, so the new file is not
            ' removed. 0.txt_1 is then the only piece record, which TextToTitle2 reads.
            ' Deletion is tried up to 10 times, 0.1 s apart; a file that stays held ends the run.
            fileNames = Directory.GetFiles(Trim(tbxWav.Text) & theWavDir, "*.txt_1")
            For iFile = 0 To fileNames.Length - 1
                If File.Exists(fileNames(iFile)) Then
                    Dim Done As Boolean = False
                    Dim theTries As Integer = 0
                    While Done = False
                        Try
                            File.Delete(fileNames(iFile))
                            Done = True
                        Catch ex As Exception
                            theTries += 1
                            ' The rethrown exception reaches the outer handler, so the method
                            ' returns False with the record files partly deleted.
                            If theTries = 10 Then Throw
                            fl_Time.Waiting(100)
                        End Try
                    End While
                End If
            Next

            ' Sentence times come from the original records. Each sentence's text is rebuilt from
            ' the entries whose wordIndex lies in its character range. Because
            ' theWords(k).wordIndex stays k, text filled or packed into a position goes to the
            ' sentence that owned that position.
            Dim sw As StreamWriter = New StreamWriter(Trim(tbxWav.Text) & theWavDir & "0.txt_1")
            For iSen = 0 To theSens.Length - 1
                theSens(iSen).word = ""
                For iWord = 0 To theWords.Length - 1
                    If theWords(iWord).wordIndex >= theSens(iSen).chrIndexStart And theWords(iWord).wordIndex <= theSens(iSen).chrIndexEnd Then
                        theSens(iSen).word = theSens(iSen).word & theWords(iWord).word
                    End If
                Next

                ' Filled characters come from the hand file and can include line breaks, which
                ' would corrupt the three-line record format. A CR+LF pair can be spread over two
                ' sentences, so CR and LF are removed one by one.
                theSens(iSen).word = Replace(theSens(iSen).word, vbCr, "")
                theSens(iSen).word = Replace(theSens(iSen).word, vbLf, "")
                theSens(iSen).word = Trim(theSens(iSen).word)

                ' A sentence left empty writes no record. splitWords is called only with non-empty
                ' text, because it divides the time span by the text length.
                If theSens(iSen).word <> "" Then
                    Dim theSplitWords() As struWord = splitWords(theSens(iSen))
                    For iWord = 0 To theSplitWords.Length - 1
                        If theSplitWords(iWord).word <> "" Then
                            ' Same three-line layout that is read at the top, with the "w" prefix
                            ' that the reader strips.
                            sw.WriteLine(theSplitWords(iWord).startTime)
                            sw.WriteLine("w" & theSplitWords(iWord).word)
                            sw.WriteLine(theSplitWords(iWord).endTime)
                        End If
                    Next
                End If
            Next
            sw.Close()
            sw.Dispose()

            fl_Time.Waiting(0.1)

            If cbxUILanguage.Checked = True Then
                tbxProcessing.Text = "Perfect Step! Done."
            Else
                tbxProcessing.Text = "完美，完成！"
            End If
            cbxMode_Auto.Checked = True

            pgbProcessing.Value = 100
            pgbProcessing_Value_Float = pgbProcessing.Value

            ' The bar is reset to 0 only after the thread has ended and a further wait.
            oThread.Join()

            fl_Time.WaitingSeconds(1)

            pgbProcessing.Value = 0
            pgbProcessing_Value_Float = pgbProcessing.Value

            Return True
        Catch ex As Exception
            ' Any exception in the steps above ends here, so the caller sees only False.
            If sr IsNot Nothing Then sr.Close()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Linear search with the = operator, returning on the first equal entry; an empty array gives
    ''' False. splitWords passes a single character, which is converted to a one-character string.
    ''' </summary>
    Private Function isInList(theStrs() As String, theString As String) As Boolean
        For Each s As String In theStrs
            If theString = s Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Cuts a sentence into runs that end at punctuation, with each punctuation mark becoming a
    ''' record of its own, and shares the time span out evenly per character. Example: start 1000,
    ''' end 1600 and text "ab，cd" give 120 per character, producing "ab" 1000–1240, "，" 1240–1360
    ''' and "cd" 1360–1600. The text must not be empty, since its length is the divisor. For any
    ''' non-empty text the last character always closes a record, so the result is never Nothing.
    ''' </summary>
    Private Function splitWords(theWordStru As struWord) As struWord()
        Dim perLen As Single = 0
        perLen = (theWordStru.endTime - theWordStru.startTime) / theWordStru.word.Length

        ' Full-width and ASCII marks that close the current run; each one is also emitted as a
        ' record of its own.
        Dim list() As String = New String() {"，", "。", "；", "、", "“", "”", ",", ".", ";", ":", "?", "!", ")"}
        Dim s As String = ""
        Dim stru() As struWord
        Dim i As Integer = 0
        For j As Integer = 0 To theWordStru.word.Length - 1
            If isInList(list, theWordStru.word(j)) = True Then
                If s <> "" Then
                    ReDim Preserve stru(i)
                    ' The run started s.Length characters before j, so its start time is counted
                    ' from that character.
                    stru(i).startTime = theWordStru.startTime + perLen * (j - s.Length)
                    stru(i).word = s
                    stru(i).endTime = stru(i).startTime + perLen * s.Length
                    s = ""
                    i = i + 1
                End If
                ReDim Preserve stru(i)
                stru(i).startTime = theWordStru.startTime + perLen * j
                stru(i).word = theWordStru.word(j)
                stru(i).endTime = stru(i).startTime + perLen
                s = ""
                i = i + 1
            Else
                ' A run still open at the last character is closed here, including that character,
                ' with its start found by stepping back over the characters in s.
                If j = theWordStru.word.Length - 1 Then
                    ReDim Preserve stru(i)
                    stru(i).startTime = theWordStru.startTime + perLen * (j - s.Length)
                    stru(i).word = s & theWordStru.word(j)
                    stru(i).endTime = stru(i).startTime + perLen * stru(i).word.Length
                Else
                    s = s & theWordStru.word(j)
                End If
            End If
        Next

        Return stru
    End Function
End Class
