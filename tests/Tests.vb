''' <summary>
''' Every test, in the order they run.
''' </summary>
Partial Module Tests

    ''' <summary>
    ''' Registers each test through Test, which appends it to the list Main walks, so this order is
    ''' the run order; Main clears Messages before each test, and a failing test does not stop the
    ''' ones after it.
    ''' </summary>
    Sub AddTests()
        ' Runs the program as its own mono process and kills it afterwards, so its windows are not
        ' in this process's Application.OpenForms, and the message-box watcher never answers them.
        Test("start: the program's own start shows its main window", AddressOf StartOpensMainWindow)
        Test("main window: Load and Shown are joined", AddressOf StartUpJoinsHandlers)
        Test("projects: an audio file's project is made, saved and reopened", AddressOf AudioProjectIsCreatedAndReopened)
        Test("projects: a script's project is made, saved and reopened", AddressOf ScriptProjectIsCreatedAndReopened)
        Test("projects: a subtitle file's project is made, saved and reopened", AddressOf SubtitleProjectIsCreatedAndReopened)
        Test("title template: a .psd sets width and height", AddressOf PsdTemplateSetsSize)
        Test("language: every window switches and the choice is kept", AddressOf LanguageSwitchesEveryWindowAndIsKept)
        Test("windows: tutorial and feedback open, the tutorial hides, feedback is sent", AddressOf TutorialAndFeedbackOpen)
        Test("account: log in, wrong password, empty fields, remember, log out", AddressOf LogInAndOut)
        Test("account: auto-login at the next start, then Cancel", AddressOf AutoLoginAndCancel)
        Test("update: a newer version on the server shows the update window", AddressOf UpdateCheckShowsNewerVersion)
        Test("server: the run report and the log-out request arrive", AddressOf ReportAndLogOutReachTheServer)
        ' Main keeps only the tests whose names contain its first argument, matched case by case,
        ' so an argument of "hand" selects this line up to the one naming "hand and srt".
        Test("hand: a script becomes one title and timing file a line", AddressOf HandScriptBecomesTitles)
        Test("hand: split by space and by punctuation", AddressOf HandSplitOptions)
        Test("hand: the insert options", AddressOf HandInsertOptions)
        Test("hand: UTF-8 with BOM, UTF-16 and GB2312 scripts", AddressOf HandScriptCharsets)
        Test("hand and srt: a missing script or subtitle file, or captions without times, get the program's message", AddressOf MissingScriptOrSubtitleGetsMessage)
        Test("srt: a dropped subtitle file, captions of two lines too, becomes timing files; .SRT and .soct set the template", AddressOf SrtCaptionsBecomeTimingFiles)
        ' "auto:" selects this line, the next one and the one cutting a minute of audio, but not
        ' the mix or gate tests between and after them.
        Test("auto: a .wav and an .mp3 become pieces, recognised words, timings and the joined text", AddressOf AutoAudioBecomesWordsAndTitles)
        Test("auto: a second run in one start, with re-recognition ticked, uploads again and writes timings", AddressOf AutoRunsAgainInOneStart)
        Test("mix: the words are aligned with a close script and one of three lines, a far one is warned of", AddressOf MixAlignsWordsWithScript)
        Test("auto: audio over a minute with no quiet valley is cut in two pieces", AddressOf MinuteOfAudioIsCutInPieces)
        Test("gate: two minutes of audio are refused", AddressOf LongAudioIsRefused)
        Test("word check: find, find all, replace, replace all; Save reruns from the saved words", AddressOf WordCheckFindsReplacesAndSaves)
    End Sub

End Module
