' Builds and serves the application's table of user-interface strings. A lazily created single
' instance fills a key-to-entry dictionary with built-in English text, then lays over it the
' entries read from a per-language XML file. The shared DISPLAYTEXT functions look up a key and
' substitute numbered placeholders. The constructor fixes the order of these steps, so text taken
' from the file replaces the built-in text for the same key; among built-in entries the first
' registration of a key wins unless a later call passes the override flag. The language setting in
' TPAllSettings is read to choose the file and written from the file's Type attribute or by
' ChangeLanguageFile, while CreateLanguageFile writes the dictionary back out in the same XML
' shape the loader reads.
Imports System.Xml
Imports SyraTix.TPFileHandler
Imports SyraTix.TPSettings


Namespace Globalization
''' <summary>
''' The constructor is public, so New builds a second instance that runs the whole load again. The
''' shared DISPLAYTEXT functions read only the instance held by the Language property, so lookups
''' never consult such a second instance.
''' </summary>
Public Class TPLanguage

#Region "PustomProperties"
    ''' <summary>
    ''' These brand names are compile-time constants and do not pass through the dictionary, so a
    ''' language file cannot change them. Within this class only PERFNAME is referenced, as the
    ''' built-in text of one LMS entry.
    ''' </summary>
    Public Const TTECHNAME As String = "Brightline Systems"
    Public Const TTECHLLCNAME As String = "Brightline Systems, Inc."
    Public Const TPAWNAME As String = "DraleZa AnyWhere"
    Public Const TURNING As String = "Brightline"
    Public Const RC As String = "ResponseCard"
    Public Const RCRF As String = "ResponseCard RF"
    Public Const RCXR As String = "ResponseCard XR"
    Public Const RWARENAME As String = "ResponseWare"
    Public Const BBNAME As String = "Blackboard"
    Public Const WCTNAME As String = "WebCT"
    Public Const SAKAINAME As String = "Sakai"
    Public Const MOODLENAME As String = "Moodle"
    Public Const PERFNAME As String = "Performance Matters"
    Public Const D2LNAME As String = "Desire2Learn"
    Public Const LORRIRIXNAME As String = "LorriRix"
    Public Const QPNAME As String = "QuestionPoint"


#End Region

    ''' <summary>
    ''' Backing field for the Language property. It stays Nothing until the first access, then holds
    ''' the one shared instance that every DISPLAYTEXT call reads.
    ''' </summary>
    Private Shared oLanguage As TPLanguage
    ''' <summary>
    ''' Holds the XmlDocument returned by the last LoadLanguageFile call, or Nothing when that open
    ''' produced no document. Inside this class it is read only right after it is assigned.
    ''' </summary>
    Private LanguageDoc As XmlDocument
    ''' <summary>
    ''' Maps each key to its entry using the default string comparer, so keys are case-sensitive:
    ''' "mnuSessSort" and "MnuSessSort" would be different slots. Because the field is Friend, other
    ''' code in the assembly can write to it directly and bypass the first-wins rule of
    ''' AddLanguageEntry.
    ''' </summary>
    Friend LanguageDictionary As New System.Collections.Generic.Dictionary(Of String, TPLanguageEntry)

    ''' <summary>
    ''' One dictionary value. Text is what DISPLAYTEXT returns. Comment is a note for translators
    ''' that is kept in memory and written to the "comment" attribute by CreateLanguageFile;
    ''' DISPLAYTEXT reads only Text. Comment is Nothing when the entry was added through an overload
    ''' that omits it.
    ''' </summary>
    Public Class TPLanguageEntry
        Public Text As String
        Public Comment As String
    End Class

    ''' <summary>
    ''' Set to True by ChangeLanguageFile when the requested language name is found in the settings
    ''' list. Nothing in this class clears or reads it, so it only records that the setting changed
    ''' after the dictionary was built.
    ''' </summary>
    Public m_bLanguageChanged As Boolean = False

    ''' <summary>
    ''' Registers the main-window entries; several carry "Messagebox" as the translator note. The
    ''' recovered-data message spells the product name out in the text instead of using a {1}
    ''' placeholder, so a translation must carry that name itself.
    ''' </summary>
    Public Sub MainLanguage()
        AddLanguageEntry("CreatePList", "Create Participant List")
        AddLanguageEntry("EditPList", "Edit Participant List")
        AddLanguageEntry("DeletePList", "Delete Participant List")
        ' The note "Messagebox" is stored as this entry's Comment and ends up in a generated
        ' language file; it has no effect on how the text is shown.
        AddLanguageEntry("UnsavedSessionMsg", "You have unsaved session data.  Would you like to save?", "Messagebox")
        AddLanguageEntry("ResetSessionMsg", "Would you like to save the current session data before resetting?", "Messagebox")
        AddLanguageEntry("RecoveredDataMsg", "DraleZa AnyWhere has detected unsaved data from a previous session.  Would you like to recover this data?", "Messagebox")
        AddLanguageEntry("DeletePListCheck", "Are you sure you want to delete the selected participant list(s)?", "Messagebox")

    End Sub

    ''' <summary>
    ''' Registers the question-list entries. The count messages use {1}:
    ''' DISPLAYTEXT("QListLoadSingleMsg", "4") replaces every "{1}" and returns "Loaded 4 Single
    ''' Response Question(s).".
    ''' </summary>
    Public Sub QuestionListLanguage()
        AddLanguageEntry("QuestionEditor", "Question Editor", "Window Title")
        AddLanguageEntry("QListEdit", "Edit Question List", "Menu Item")
        AddLanguageEntry("QListOpen", "Load Question List", "Menu Item")
        AddLanguageEntry("QListClose", "Close Question List", "Menu Item")
        AddLanguageEntry("QListSave", "Save Question List", "Menu Item")
        AddLanguageEntry("QListLoadSingleMsg", "Loaded {1} Single Response Question(s).", "{1} = number of questions")
        AddLanguageEntry("QListLoadNumericMsg", "Loaded {1} Numeric Response Question(s).", "{1} = number of questions")
        AddLanguageEntry("QListLoadFIBMsg", "Loaded {1} Fill in the Blank Question(s).", "{1} = number of questions")
        ' Only the third argument, the translator note, differs in style here; a call with the key
        ' and a count fills {1} the same way as the other load messages.
        AddLanguageEntry("QListLoadUnsupportedMsg", "Failed to load {1} Unsupported Question(s).", "{1} = number of questsions")
        AddLanguageEntry("QListLoadFailed", "File contained no supported questions.")
        AddLanguageEntry("QListInfo", "Question Information", "Menu Item")
        AddLanguageEntry("QListNewList", "New Question List")

        AddLanguageEntry("DeleteQuestion", "Delete Question")
        AddLanguageEntry("AddQuestion", "Add Question")
        AddLanguageEntry("AddMCQuestion", "Add Multiple Choice Question")
        AddLanguageEntry("AddFIBQuestion", "Add Fill in the Blank Question")
        AddLanguageEntry("AddNumRespQuestion", "Add Numeric Response Question")
        AddLanguageEntry("LoadQListErr", "An error occurred and the selected question list could not be loaded.")
        AddLanguageEntry("NoDataQList", "There was no data found in the question list.")
        ' The placeholder here takes a product name rather than a number. Passing the TPAWNAME
        ' constant as Param1 puts that constant's text in front of "was unable to save the
        ' question list.".
        AddLanguageEntry("QListSaveErr", "{1} was unable to save the question list.", "{1} is the product name.")
        AddLanguageEntry("QLists", "Question Lists")
        AddLanguageEntry("EnterQuestion", "Enter question text...")

        AddLanguageEntry("ImportQuestions", "Import Questions")
        AddLanguageEntry("ExitQListMsg", "Are you sure you would like to exit without saving the current question list?")

        AddLanguageEntry("QListCAInd", "Display a checkmark next to correct answer(s) after polling closes.")
        AddLanguageEntry("Apply2All", "Apply to all Questions")
        ' The plus-or-minus 10000 limit is only stated in the message text; nothing in this class
        ' checks point values.
        AddLanguageEntry("InvalidPointsMsg", "Invalid point value.  A point value must be a number +/- 10000.")
        AddLanguageEntry("QuesProps", "Question Properties")
        AddLanguageEntry("PresProps", "Presentation Properties")
        AddLanguageEntry("Seconds", "Seconds")
        AddLanguageEntry("DispCountdown", "Display Countdown Timer")
        AddLanguageEntry("UseCAIndicator", "Display Correct Answer Indicator")
    End Sub

    ''' <summary>
    ''' Registers the connection-dialog entries. Generic keys such as "Username", "Password" and
    ''' "Login" occupy global slots, so any later non-override call with one of these keys would be
    ''' dropped and this text kept.
    ''' </summary>
    Public Sub ConnectionLanguage()
        '--ConnectionDialog
        AddLanguageEntry("URL", "Server URL")
        AddLanguageEntry("Username", "Username", "Label")
        AddLanguageEntry("Password", "Password", "Label")
        AddLanguageEntry("LoginInvalid", "Invalid username or password")
        AddLanguageEntry("RememberMe", "Save Information", "Label")
        ' The note separates this "Connect" label, shown before login, from the "Login" label
        ' below; both keys hold text that happens to match the key.
        AddLanguageEntry("Connect", "Connect", "Connect to Server BEFORE login")
        AddLanguageEntry("Login", "Login", "Label")
        AddLanguageEntry("Logout", "Logout", "Logout")
        AddLanguageEntry("CommFailure", "Failed to connect with Server")
        AddLanguageEntry("NetworkNotAvailable", "The Network is not Available on this computer")
        AddLanguageEntry("SaveInfo", "Save this information for future use")
        '--ConnectionDialog
    End Sub

    ''' <summary>
    ''' Registers the export-wizard entries. LoadEnglish calls this sub last, so if any key here was
    ''' already registered by an earlier sub, the earlier text stays in effect, because these calls
    ''' do not pass the override flag.
    ''' </summary>
    Public Sub TPExportWizardLanguage()
        AddLanguageEntry("chkTotPts", "Include total points field")
        AddLanguageEntry("TotPoints", "Total Points")
        AddLanguageEntry("mnuRefresh", "Refresh Schemes/Sessions")
        AddLanguageEntry("mnuSessSort", "Sort by Session")
        AddLanguageEntry("mnuDelSess", "Delete Session")
        AddLanguageEntry("mnuDateSort", "Sort by Date")
        AddLanguageEntry("mnuJoin", "Insert Join")
        AddLanguageEntry("mnuBlank", "Insert Blank")
        AddLanguageEntry("mnuDelete", "Delete Join/Blank")
        AddLanguageEntry("Join", "Join")
        AddLanguageEntry("ScorePerc", "Scores (percent)")
        AddLanguageEntry("ScoreLtr", "Scores (letter)")
        AddLanguageEntry("ScorePts", "Scores (points)")
        ' "mnuSessSort" was already added at the start of this sub. Dictionary.Add throws for the
        ' existing key, AddLanguageEntry swallows the exception, and lookups keep returning "Sort
        ' by Session" with the lowercase "by".
        AddLanguageEntry("mnuSessSort", "Sort By Session")
        ' Same situation as the line above: the earlier "mnuDateSort" entry, "Sort by Date", is
        ' the one that stays.
        AddLanguageEntry("mnuDateSort", "Sort By Date")
        AddLanguageEntry("mnuImport", "Import Session")
        AddLanguageEntry("optWiz", "Create or Edit Export Schemes")
        AddLanguageEntry("optQuick", "Quick export using a previously created export scheme")
        AddLanguageEntry("lblScheme", "Select a previously created scheme for your data export or optionally create a new scheme")
        AddLanguageEntry("tabQues", "Questions and Answers")
        AddLanguageEntry("tabScoring", "Scores")
        AddLanguageEntry("lblTabs", "Data Customization")
        AddLanguageEntry("chkQnA", "Exclude questions and answers information")
        AddLanguageEntry("ShowAllAns", "Show All Answers")
        AddLanguageEntry("ShowCAns", "Show Correct Answers Only")
        AddLanguageEntry("ShowNoAns", "Do Not Show Answers")
        AddLanguageEntry("QuesGroup", "Questions (uncheck to exclude)")
        AddLanguageEntry("chkPart", "Exclude participant information")
        AddLanguageEntry("PartGroup", "Participant List Fields")
        AddLanguageEntry("chkResp", "Exclude response information")
        AddLanguageEntry("ShowVertResults", "Show results vertically")
        AddLanguageEntry("ShowHorizResults", "Show results horizontally")
        AddLanguageEntry("UsePoints", "Use point value calculations")
        AddLanguageEntry("UseCI", "Use correct/incorrect calculations")
        AddLanguageEntry("chkScoring", "Exclude scoring information")
        AddLanguageEntry("lblBonus", "Select questions to be treated as bonus questions. Bonus information is not included in the schemes)")
        AddLanguageEntry("BonusGroup", "Select Bonus Questions")
        ' The note tells translators how this label is laid out; the three choices are the
        ' separate "chkPVal", "chkLetter" and "chkPerc" entries that follow.
        AddLanguageEntry("ShowMethods", "Scoring Methods", "3 check boxes with choices placed underneath this label")
        AddLanguageEntry("chkPVal", "point value")
        AddLanguageEntry("chkLetter", "letter")
        AddLanguageEntry("chkPerc", "percent")
        ' The text ends mid-phrase because an editable drop-down follows it on screen; a
        ' translation has to read naturally with a number after it.
        AddLanguageEntry("lblScale", "Grading scale: from 0 to", "this is followed by an editable drop down")
        AddLanguageEntry("lblA", "A", "grade letter")
        AddLanguageEntry("lblB", "B", "grade letter")
        AddLanguageEntry("lblC", "C", "grade letter")
        AddLanguageEntry("lblD", "D", "grade letter")
        AddLanguageEntry("lblExport", "Export Your Data")
        AddLanguageEntry("lblFormat", "Format Your Data Export")
        AddLanguageEntry("mnuScheme", "Save Scheme (.tpx)")
        AddLanguageEntry("mnuExport", "Save Export (.txt)")
        AddLanguageEntry("grpDel", "Data Delimiter")
        AddLanguageEntry("grpTextQual", "Text Qualifier")
        AddLanguageEntry("grpJoin", "Join Character(s)")
        AddLanguageEntry("NoneParen", "(None)")
        AddLanguageEntry("DataGroup", "Export Data")
        AddLanguageEntry("Comma", "Comma")
        AddLanguageEntry("Spaces", "Spaces")
        AddLanguageEntry("Space", "Space")
        AddLanguageEntry("Semicolon", "Semicolon")
        AddLanguageEntry("Tab", "Tab")
        AddLanguageEntry("UserDef", "User Defined")
        AddLanguageEntry("lblExample", "Export Example:", "precedes a text box with data")
        AddLanguageEntry("lblAsterisk", "* Adheres to a standard and may not be edited")
        AddLanguageEntry("NewScheme", "(New Scheme)")
        AddLanguageEntry("lvRespsTip", "Response data sample")
        AddLanguageEntry("EmptySession", "The selected session contains no question data. Please select another session file.")
        ' This text uses {0}, which no DISPLAYTEXT overload replaces because they handle only {1}
        ' to {5}. A lookup returns "{0} has been saved." unchanged, and the caller must fill {0},
        ' for example with String.Format.
        AddLanguageEntry("ExportSaved", "{0} has been saved.", "{0} is a file name")
        AddLanguageEntry("TextFile", "Text File")
        AddLanguageEntry("Blank", "Blank")
        AddLanguageEntry("TurningExport", "Brightline Data Export", "Brightline is the company")
        AddLanguageEntry("SelectSchemeB4Export", "You must first select a scheme before exporting.")
        AddLanguageEntry("ExportWizName", "Export Wizard")
        AddLanguageEntry("ExportSchemes", "Export Schemes")
        ' In a VB string literal the doubled quotes produce one quote character each, so the
        ' stored text reads Press "OK" to proceed. The {0} placeholder is left for the caller, as
        ' with the other {0} entries.
        AddLanguageEntry("SessionRecycle", "{0} will be placed in your recycle bin. Press ""OK"" to proceed.", "{0} will be the name of a file")
        AddLanguageEntry("InvalidScheme", "The selected scheme is invalid.")
        AddLanguageEntry("AlreadyJoined", "The selected fields are already joined.")
        AddLanguageEntry("CantJoin1", "Question, Answer, and Response fields cannot be joined with any other fields.")
        AddLanguageEntry("CantJoin2", "A join field must be inserted between two existing fields.  The two existing fields will then be treated as one field.")
        AddLanguageEntry("InsertBlank", "You must first select an item in the list above before inserting a blank.")
        AddLanguageEntry("RemoveJoin1", "The field deletion resulted in an improper join. The join has been removed.")
        AddLanguageEntry("RemoveJoin2", "Moving the selected field resulted in an improper join. The join has been removed.")
        AddLanguageEntry("CantJoinTopBot", "A join cannot be moved to the top or bottom of the list as it must fall between two joinable fields.")
        AddLanguageEntry("ImproperJoin1", "A join may not precede or follow other joins, the Questions field, the Responses field or the Answers field.")
        AddLanguageEntry("ImproperJoin2", "The Questions, Responses and Answers fields may not precede or follow a join field.")
        AddLanguageEntry("SelectItem2Join", "You must first select an item in the list above before inserting a join.")
        ' DISPLAYTEXT leaves {0} in place, so the caller turns "Step {0} of 4" into "Step 1 of 4"
        ' itself. The total of four is fixed inside the text.
        AddLanguageEntry("ExportStep", "Step {0} of 4", "will be displayed as ""Step 1 of 4""")
        ' This second "ExportSaved" is dropped by the duplicate-key rule, so this scheme-saved
        ' wording is never returned. Lookups get the "{0} has been saved." text registered earlier
        ' in this sub.
        AddLanguageEntry("ExportSaved", "Your export scheme has been saved.")
        AddLanguageEntry("TurningScheme", "Brightline Export Scheme")
        AddLanguageEntry("XMLFile", "XML File")
        AddLanguageEntry("SchemeSaveFail", "That file name already exists. Please save the export using a different file name.")
        AddLanguageEntry("SelectDataGrp", "You must include data from one or more of the tabs to generate an export.")
        AddLanguageEntry("NoSessDir", "The sessions directory could not be found.")
    End Sub

    ''' <summary>
    ''' LoadEnglish calls this sub first, so its keys claim their slots before any other sub.
    ''' LMSLanguage later registers "Browse", "SelectSession", "CurrentSession", "OtherSession" and
    ''' "UnknownError" again with the override flag, which replaces these entries.
    ''' </summary>
    Public Sub GeneralLanguage()
        '--General
        AddLanguageEntry("Answers", "Answers")
        AddLanguageEntry("Keywords", "Keywords")
        ' The trailing space is part of the stored text, so a caller can append the number
        ' directly, giving "Total Points: 42"; a translation that drops the space runs the number
        ' into the colon.
        AddLanguageEntry("TotalPointsColon", "Total Points: ", "Keep the colon for separation & make sure to retain the space")
        AddLanguageEntry("Totals", "Totals")
        AddLanguageEntry("Responses", "Responses")
        AddLanguageEntry("Correct", "Correct")
        AddLanguageEntry("Question", "Question", "")
        AddLanguageEntry("Response", "Response")
        AddLanguageEntry("Incorrect", "Incorrect")
        ' Keys are arbitrary strings and need not look like identifiers. This one contains a space
        ' and is still stored and looked up exactly as written, including as the Key attribute of
        ' a generated file.
        AddLanguageEntry("No Value", "No Value")

        AddLanguageEntry("Participants", "Participants")
        AddLanguageEntry("Questions", "Questions")
        AddLanguageEntry("CountdownTimer", "Countdown Timer")
        AddLanguageEntry("AnonymousQuest", "Anonymous Question")
        AddLanguageEntry("ResponseGrid", "Response Grid")
        AddLanguageEntry("NonresponseGrid", "Nonresponse Grid")

        AddLanguageEntry("Close", "Close", "Close Form or Window")
        AddLanguageEntry("Submit", "Submit", "Button")
        AddLanguageEntry("Browse", "Browse...")
        AddLanguageEntry("Next", "Next", "Button")
        AddLanguageEntry("Back", "Back", "Button")
        AddLanguageEntry("Finish", "Finish", "Button")
        AddLanguageEntry("Cancel", "Cancel", "Button")
        AddLanguageEntry("Edit", "Edit")
        AddLanguageEntry("Delete", "Delete")
        AddLanguageEntry("Other", "Other")
        AddLanguageEntry("Import", "Import")

        AddLanguageEntry("Cut", "Cut")
        AddLanguageEntry("Copy", "Copy")
        AddLanguageEntry("Paste", "Paste")
        AddLanguageEntry("Clear", "Clear")

        AddLanguageEntry("File", "File")
        AddLanguageEntry("Open", "Open")
        AddLanguageEntry("Closed", "Closed")
        AddLanguageEntry("Save", "Save")
        AddLanguageEntry("Exit", "Exit")
        AddLanguageEntry("Done", "Done")
        AddLanguageEntry("Add", "Add")
        AddLanguageEntry("Score", "Score")

        AddLanguageEntry("Sessions", "Sessions")
        AddLanguageEntry("ParticipantList", "Participant List")
        AddLanguageEntry("QuestionList", "Question List")
        ' The {1} placeholder takes a date-and-time string, so "New List " followed by that value
        ' becomes the default list name.
        AddLanguageEntry("NewList", "New List {1}", "{1} is the date and time")
        AddLanguageEntry("StartPolling", "Start Polling")
        AddLanguageEntry("StopPolling", "Stop Polling")
        AddLanguageEntry("PollingClosed", "Polling Closed")
        ' Its text "Closed" matches the text of the "Closed" key registered above. This key and
        ' its "Open" counterpart below are the two names placed in AllowedDups.
        AddLanguageEntry("PollingClosed-ShowbarCollapsed", "Closed", "One-word status for Polling")
        AddLanguageEntry("PollingOpen", "Polling Open")
        ' Its text "Open" matches the text of the "Open" key above, and it is the other entry
        ' listed in AllowedDups.
        AddLanguageEntry("PollingOpen-ShowbarCollapsed", "Open", "One-word status for Polling")
        AddLanguageEntry("Repoll", "Repoll Question")
        AddLanguageEntry("QuesType", "Question Type")
        AddLanguageEntry("Custom-Insert", "Insert")
        ' The product name goes in front of the fixed wording: DISPLAYTEXT("Custom-CustQues",
        ' name) returns the name followed by " - Insert Custom Question".
        AddLanguageEntry("Custom-CustQues", "{1} - Insert Custom Question", "{1} is a product name")
        AddLanguageEntry("MustEnterQuesText", "Question text cannot be blank. Please enter valid question text.")
        AddLanguageEntry("MustEnterAnsText", "Answer text cannot be blank. Please enter a valid answer.")
        AddLanguageEntry("AnswersOnNewLine", "Each answer needs to be on its own line.")
        AddLanguageEntry("EntQuesTxt", "Enter Question Text")
        AddLanguageEntry("EntAnsTxt", "Enter Answer Text")

        AddLanguageEntry("FIB", "Fill in the Blank")
        AddLanguageEntry("NumericResponse", "Numeric Response")
        AddLanguageEntry("NumberAnswers", "{1} Answers", "{1} is the number of answers")
        AddLanguageEntry("NumberAnswer", "{1} Answer", "{1} is the number of answers")
        AddLanguageEntry("LoadPList", "Load Participant List")
        AddLanguageEntry("ContinueSession", "Continue Prior Session")
        AddLanguageEntry("SaveSession", "Save Session")
        AddLanguageEntry("ResetSession", "Reset Session")
        AddLanguageEntry("Settings", "Settings")
        AddLanguageEntry("Showbar", "Showbar")
        AddLanguageEntry("Feedback", "Feedback")
        AddLanguageEntry("Integrations", "Integrations")
        AddLanguageEntry("About", "About")
        AddLanguageEntry("Help", "Help")
        ' The {1} placeholder takes the product name, so the message reads as that name's help
        ' file not being found.
        AddLanguageEntry("HelpNotFound", "The {1} help file cannot be found.", "{1} is the name of a product.")
        AddLanguageEntry("Reports", "Reports")
        AddLanguageEntry("ParticipantLists", "Participant Lists")
        AddLanguageEntry("AnswerKeys", "Answer Keys")
        AddLanguageEntry("Tests", "Tests")
        AddLanguageEntry("TextFiles", "Text Files")

        AddLanguageEntry("PartListTemplates", "Participant List Templates")
        AddLanguageEntry("TPQuestionFiles", "Question Files")

        AddLanguageEntry("SelectSession", "Select a session")
        AddLanguageEntry("CurrentSession", "Current Session")
        AddLanguageEntry("OtherSession", "Other Session")

        AddLanguageEntry("UnknownError", "Unknown Error", "Error Message")
        AddLanguageEntry("NoSessionData", "There was no session data found.")
        AddLanguageEntry("FileNotFound", "The selected file was not found. It may have been moved, renamed, or deleted")
        AddLanguageEntry("ReadSessionError", "There was an error reading the selected session file.")
        AddLanguageEntry("WriteSessionError", "There was an error writing the selected session file.")
        AddLanguageEntry("XMLLoadError", "An error occurred while attempting to load the XML file.")
        AddLanguageEntry("XMLSaveError", "An error occurred while attempting to save the XML file.")
        AddLanguageEntry("ZipError", "An error occurred while trying to zip or unzip a group of files.")
        AddLanguageEntry("ErrorSaveSession", "There was an error and the selected session could not be saved.")
        AddLanguageEntry("SessionLoadFailed", "The selected session file could not be loaded.")
        '--Participant Fields
        AddLanguageEntry("FieldLName", "Last Name")
        AddLanguageEntry("FieldFName", "First Name")
        AddLanguageEntry("FieldName", "Name")
        AddLanguageEntry("FieldDevID", "Device ID")
        AddLanguageEntry("FieldVote", "Voting Weight")
        AddLanguageEntry("FieldAdd1", "Address 1")
        AddLanguageEntry("FieldAdd2", "Address 2")
        AddLanguageEntry("FieldCity", "City")
        AddLanguageEntry("FieldState", "State/Province")
        AddLanguageEntry("FieldPostal", "Zip/Postal Code")
        AddLanguageEntry("FieldFax", "Fax")
        AddLanguageEntry("FieldDept", "Department")
        AddLanguageEntry("FieldEmail", "Email")
        AddLanguageEntry("FieldMobile", "Mobile")
        AddLanguageEntry("FieldCountry", "Country")
        AddLanguageEntry("FieldCompany", "Company")
        AddLanguageEntry("FieldTitle", "Title")
        AddLanguageEntry("FieldPhone", "Phone")
        AddLanguageEntry("FieldStudID", "Student ID")
        AddLanguageEntry("ExtractImages", "Extract Screenshots")
        AddLanguageEntry("CorrectPointValue", "Correct Point Value")
        AddLanguageEntry("IncorrectPointValue", "Incorrect Point Value")

        AddLanguageEntry("CorrectPointValueDes", "This setting determines the default point value for correct answers. +/- 10000")
        AddLanguageEntry("IncorrectPointValueDes", "This setting determines the default point value for incorrect answers. +/- 10000")
        AddLanguageEntry("FieldInitPts", "Initial Points")
        AddLanguageEntry("FieldUserData", "User ID")

        AddLanguageEntry("True", "True")
        AddLanguageEntry("False", "False")
        '-- Warnings of Setting Anonymous Polling after poll closed.
        AddLanguageEntry("AnonymousWarning", "Anonymous polling can not be selected once response data has been collected.  You must first reset your session, then select anonymous polling.")
        AddLanguageEntry("AnonymousWarning2", "A participant list can not be selected once response data has been collected anonymously. You must first reset your session, then select a participant list.")
        '-- End
        AddLanguageEntry("CopyPListError", "There was an error trying to copy the participant list from the session.  Either the designated save path doesn't exist or there was no participant list to copy.")
        ' The product name is written literally in the text instead of as a placeholder, so a
        ' language file must repeat it in its translation.
        AddLanguageEntry("LoadPListDupError", "DraleZa AnyWhere is unable to load the selected Participant List because duplicate Device IDs were found. Would you like to edit your list now to remove these duplications?")
        ' The text is a file-dialog filter of the form "description|pattern". A translation must
        ' keep the "|*.tpz" part unchanged, because a filter string without the bar-separated
        ' pattern is not valid for the dialog.
        AddLanguageEntry("SessionFilter", "Brightline Sessions (.tpz)|*.tpz", "Leave the (.tpz)|*.tpz at the end and do not translate it.  This is used for file filters.")
        AddLanguageEntry("NewSession", "New Session")

        ' One key serves two screens, the server URL and the shortcut keys, so a translation must
        ' fit both uses.
        AddLanguageEntry("Change", "Change", "Label for altering or changing the Server URL.  Also used for changing the shortcut keys.")
        AddLanguageEntry("OK", "OK", "Used for button text")
        AddLanguageEntry("MainMenu", "Main Menu", "Tooltip for main menu drop-down")
        AddLanguageEntry("Show-Hide", "Show/Hide Information", "Tooltip for the button that expands and collapses the toolbar")
        AddLanguageEntry("Show-HidePresentation", "Show/Hide Presentation", "Button tooltip")
        ' The note here is stored as written and appears in any generated language file as this
        ' entry's comment.
        AddLanguageEntry("Charts", "Charts", "Tooltip for the something")
        AddLanguageEntry("Tools", "Tools", "Menu category")
        AddLanguageEntry("Session", "Session", "Menu category")
        AddLanguageEntry("View", "View", "Menu category")
        AddLanguageEntry("Parser-MsgSkipped-2", "{1} question(s) will be skipped due to incompatible formats.")
        ' {1} takes the product name, so the message names the application that could not find a
        ' folder for temporary files.
        AddLanguageEntry("NoWorkingDir", "{1} could not find a place to store temporary files. The application cannot continue.", "{1} is the name of a product.")
        AddLanguageEntry("CSVSettingsGroup", "CSV Export Settings")
        AddLanguageEntry("SaveCSVSessionDesc", "This setting, when set to true, automatically saves a csv file of the session data (in addition to the standard tpz file) when a session is saved.")
        AddLanguageEntry("CSVFormat", "CSV Format")
        AddLanguageEntry("CSVFormatDesc", "This setting allows you to specify the default csv format that files will be saved in.")
        'Tooltip to show the original name of a copy of a template
        AddLanguageEntry("CopyOf", "Copy of")
        AddLanguageEntry("None", "None")
        AddLanguageEntry("MissingLMSID", "At least one student is missing a student id and will not be included in the exported to the CSV file. The student will still be saved to the session.")
        AddLanguageEntry("MissingLMSMultiple", "At least one student is missing one or more of the following: User ID, First Name, Last Name. The students will still be saved to the session.")
        ' The literal name in this title is part of the text itself, not a placeholder, so
        ' translations must carry it.
        AddLanguageEntry("TTownTitle", "Welcome to the LorriRix User Community")
        AddLanguageEntry("SessionNotSupported", "Session was not loaded due to question types which are not supported in DraleZa AnyWhere.")
        AddLanguageEntry("Yes", "Yes")
        AddLanguageEntry("No", "No")
        AddLanguageEntry("PollStatus", "Polling Status")
        '--General
    End Sub

    ''' <summary>
    ''' Registers the LMS texts. Almost every call passes True for the override flag, so these texts
    ''' replace any entry already under the same key instead of being dropped. The calls for
    ''' "LMSGUI-IgnoreNonResponders" and "CSVNoIDField" omit the flag and follow the first-wins
    ''' rule.
    ''' </summary>
    Public Sub LMSLanguage()
        '-- LMS GUI stuff
        '-- Form Items
        AddLanguageEntry("LMSGUI-Wizard", "{1} Wizard", "{1} is the name of a Learning Management System", True)
        AddLanguageEntry("LMSGUI-Login", "{1} Login", "{1} is the name of a Learning Management System", True)
        AddLanguageEntry("LMSGUI-LikeToDo", "What would you like to do?", "Groupbox", True)
        AddLanguageEntry("LMSGUI-ImportPList", "Import Participant List", "Radio Button", True)
        AddLanguageEntry("LMSGUI-ExportData", "Export Grades/E-mail Student Grades", "Radio Button", True)
        AddLanguageEntry("PM-LMSGUI-ExportData", "Export Test Data", "Radio Button", True)
        AddLanguageEntry("LMSGUI-Header", "Learning Management System", "Label", True)
        ' The built-in text comes from the PERFNAME constant, and the note asks translators to
        ' leave it as is. A language file entry under this key can still replace it, because file
        ' entries are assigned over the dictionary.
        AddLanguageEntry("PM-LMSGUI-Header", PERFNAME, "Entry does not need translated.", True)
        AddLanguageEntry("LMSGUI-LMS", "Management System", "Label", True)
        AddLanguageEntry("LMSGUI-Institution", "Institution", "Label", True)
        AddLanguageEntry("PM-LMSGUI-Institution", "Building", "Label - Building that classes are taught in", True)
        AddLanguageEntry("LMSGUI-SelectCourse", "{1} - Select Course", "{1} is the name of a Learning Management System", True)
        AddLanguageEntry("LMSGUI-ExportOpts", "Export Options", "Groupbox", True)
        AddLanguageEntry("LMSGUI-ExportPreview", "{1} - Export/Preview Options", "{1} is the name of a Learning Management System", True)
        AddLanguageEntry("LMSGUI-SelectCourseExport", "Please select the course you wish to export to", "Label", True)
        AddLanguageEntry("LMSGUI-SelectCourseImport", "Please select the course(s) you wish to import from", "Label", True)
        AddLanguageEntry("LMSGUI-ID", "{1} ID", "{1} is the name of a Learning Management System", True)
        ' "SK-" and "MO-" keys hold per-system variants of "LMSGUI-ID"; this class only stores
        ' them, and the caller chooses which key to look up.
        AddLanguageEntry("SK-LMSGUI-ID", "Device ID", "Sakai IDs are never exposed.", True)
        AddLanguageEntry("MO-LMSGUI-ID", "Device ID", "Moodle IDs are never exposed.", True)
        AddLanguageEntry("LMSGUI-AddToGradebook", "Add grades shown above to {1} gradebook", "{1} is the name of a Learning Management System", True)
        AddLanguageEntry("PM-LMSGUI-AddToGradebook", "Export Test Data to {1}", "{1} is the name of a Learning Management System", True)
        AddLanguageEntry("LMSGUI-ColHeader", "Column Header", "Label", True)
        AddLanguageEntry("PM-LMSGUI-ColHeader", "Test Name", "Label", True)
        AddLanguageEntry("LMSGUI-NewColHeader", "New Item", "Label", True)
        AddLanguageEntry("PM-LMSGUI-NewColHeader", "New Test", "Label", True)
        AddLanguageEntry("LMSGUI-ExistingColHeader", "Existing Item", "Label", True)
        AddLanguageEntry("PM-LMSGUI-ExistingColHeader", "Existing Test", "Label", True)
        AddLanguageEntry("LMSGUI-MaxVal", "Maximum Value", "Label", True)
        AddLanguageEntry("LMSGUI-EmailResults", "Email individual results to students through {1}", "{1} is the name of a Learning Management System", True)
        ' With a Boolean third argument, VB picks the (key, text, override) overload. The entry
        ' therefore gets a Nothing comment and replaces any existing entry with this key.
        AddLanguageEntry("LMSGUI-InvalidEmail", "Please enter a valid e-mail address.", True)
        AddLanguageEntry("LMSGUI-YourEmail", "Your Email Address", "Label", True)
        AddLanguageEntry("LMSGUI-IncludeMsg", "Include Common Message", "Checkbox", True)
        AddLanguageEntry("LMSGUI-ReportTop", "Top of Report", "Radiobutton", True)
        AddLanguageEntry("LMSGUI-ReportBottom", "Bottom of Report", "Radiobutton", True)
        AddLanguageEntry("LMSGUI-InvalidUsername", "Invalid username and/or password", True)
        AddLanguageEntry("LMSGUI-ValidateServerMsg", "There was an error trying to validate the selected Management System.  Please select another Management System or reload the existing one.", True)
        AddLanguageEntry("LMSGUI-ValidateInstitutionMsg", "There was an error trying to validate the selected Institution.", True)
        AddLanguageEntry("LMSGUI-SuccessfulImportMsg", "{1} has successfully imported your class participant list.", "{1} is a product name", True)
        AddLanguageEntry("LMSGUI-SuccessfulExportMsg", "Data exported successfully.", True)
        AddLanguageEntry("LMSGUI-InvalidHeader", "Invalid Column Header Name.  Please enter a different name.", True)
        AddLanguageEntry("LMSGUI-PM-InvalidHeader", "Invalid Test Name.  Please enter a different name.", True)
        AddLanguageEntry("LMSGUI-InvalidMaxValue", "Invalid Maximum Value.  Please enter a different value.", True)
        AddLanguageEntry("LMSGUI-AnonSessionExp", "Anonymous sessions cannot be exported.  Please select a session that contains participant data.", True)
        AddLanguageEntry("LMSGUI-MustEnterUsername", "You must enter a Username", True)
        AddLanguageEntry("LMSGUI-MustEnterPassword", "You must enter a Password", True)
        AddLanguageEntry("LMSGUI-MissingID", "One or more students are missing a {1} ID", "{1} is the name of a Learning Management System", True)
        AddLanguageEntry("LMSGUI-MissingDeviceID", "One or more students are missing a Device ID", "", True)
        AddLanguageEntry("LMSGUI-NotLMSList", "Session was not created with a {1} participant list.", "{1} is the name of a Learning Management System", True)
        ' This key, "LMSService-", differs by one letter from "LMSServices-UnableCreateGradeEntry"
        ' further down, so the two are separate entries with different wording.
        AddLanguageEntry("LMSService-UnableCreateGradeEntry", "Unable to create Grade column.", True)
        AddLanguageEntry("LMSGUI-ErrorWebCTRegistraionServer", "Could not access registration server.", True)
        AddLanguageEntry("LMSGUI-Loading", "Loading...", "Displayed while Learning Management System data is loading", True)
        AddLanguageEntry("LMSGUI-UnableSSOLogin", "Please login before proceeding.", "Shown if SSO login is invalid.", True)
        AddLanguageEntry("LMSGUI-ChooseInstitution", "Please select an Institution.", True)
        AddLanguageEntry("PM-LMSGUI-ChooseInstitution", "Please select a Building.", True)
        AddLanguageEntry("LMSGUI-NoInstitution", "No Institutions were found for your account. You are unable to login.", True)
        AddLanguageEntry("PM-LMSGUI-NoInstitution", "No Buildings were found for your account. You are unable to login.", True)
        AddLanguageEntry("LMSGUI-Refresh", "Refresh", "Refresh institution list", True)
        ' There is no override flag here, so if this key already exists the earlier text stays.
        AddLanguageEntry("LMSGUI-IgnoreNonResponders", "Ignore Non Responders")
        ' The {1} placeholder sits inside the button text, so a caller passes the system name;
        ' with BBNAME as Param1, that constant's text replaces "{1}".
        AddLanguageEntry("BB-BrowserLoginButton", "Click Here After Logging In to Return to the Brightline Systems {1} Wizard", True)
        ' ControlChars.NewLine is a carriage-return and line-feed pair joined into the string when
        ' this line runs, so the stored text holds a real line break. A translation read from the
        ' XML file carries whatever break its own element text contains.
        AddLanguageEntry("BB-BrowserLoginMsg", "Please Login to your {1} site and then " & ControlChars.NewLine & "click the Button at the bottom of the page.", True)

        '-- LMS Services
        AddLanguageEntry("LMSServices-LmsNotFound", "Configuration for {1} not found", "{1} is the name of a Learning Management System", True)
        AddLanguageEntry("LMSServices-ReportCorrectAnswers", "The correct answer(s):", True)
        AddLanguageEntry("LMSServices-ReportUsersAnswers", "Your response(s): ", True)
        ' The percent sign after the placeholder is fixed text:
        ' DISPLAYTEXT("LMSServices-ReportUserGrade", "85") returns "Your grade was 85%. ",
        ' trailing space included.
        AddLanguageEntry("LMSServices-ReportUserGrade", "Your grade was {1}%. ", True)
        ' Two-placeholder example: DISPLAYTEXT("LMSServices-ReportUserPoints", "7", "10") first
        ' replaces {1}, then {2}, and returns "Your score is 7 out of 10.".
        AddLanguageEntry("LMSServices-ReportUserPoints", "Your score is {1} out of {2}.", "{1} is the participant score, {2} is the total score", True)
        AddLanguageEntry("LMSServices-ReportUserCorrect", "You got {1} question(s) out of {2} correct.", True)
        AddLanguageEntry("LMSServices-UnableConnect", "Unable to connect to server.", True)
        AddLanguageEntry("LMSServices-UnableGetInst", "Unable to get institutions.", True)
        AddLanguageEntry("LMSServices-UnableGetCourses", "Unable to get courses.", True)
        AddLanguageEntry("LMSServices-UnableLogin", "Unable to login. Please verify the server name and username/password.", True)
        AddLanguageEntry("LMSServices-UnableToImport", "Unable to import roster.", True)
        AddLanguageEntry("LMSServices-UnableTGetExistingGradeEntries", "Unable to get existing grade entries.", True)
        AddLanguageEntry("LMSServices-UnableToGetParticipantList", "Unable to upload grades.", True)
        AddLanguageEntry("LMSServices-UnableCreateGradeEntry", "Unable to create gradebook column.", True)
        AddLanguageEntry("PM-LMSService-UnableCreateGradeEntry", "Unable to create Test entry.", True)
        AddLanguageEntry("LMSServices-UnableGetRoster", "Unable to get course roster.", True)
        AddLanguageEntry("LMSServices-UnableExportGrades", "There was a problem uploading grades for some students.", True)
        AddLanguageEntry("LMSServices-UnableEmailGrades", "Unable to email grades.", True)
        AddLanguageEntry("LMSServices-BBPropertiesNotSet", "It appears that the Properties have not been set for the Blackboard-Brightline Building Block", True)
        AddLanguageEntry("LMSServices-BBLoaderConstraints", "Received 'Loader Constraints Violated' message, indicating a conflict between the Building Block and the Active Java Environment.", True)
        AddLanguageEntry("LMSServices-ChooseExisting", "Please select the existing item instead of creating a new item.", True)
        ' The text starts mid-sentence, so it is meant to follow other text such as a device label
        ' and number; a translation has to work as that same kind of tail.
        AddLanguageEntry("LMSServices-DeviceNotRegistered", "is not registered for this course", True)
        AddLanguageEntry("LMSServices-UnregisteredGradesNotUploaded", "Grades for unregistered devices will not be uploaded for this item.", True)
        AddLanguageEntry("LMSServices-Device", "Device", True)
        AddLanguageEntry("NoBBIDHeader", "The selected session's participant list did not contain the ""Blackboard User ID"" field. The session will not be imported.", True)
        '-- GeneralElements
        AddLanguageEntry("Browse", "Browse...", True)
        AddLanguageEntry("SelectSession", "Select a session", True)
        AddLanguageEntry("CurrentSession", "Current Session", True)
        AddLanguageEntry("OtherSession", "Other Session", True)
        ' This override writes the same text and note back over the GeneralLanguage entry, so the
        ' visible result of "UnknownError" is unchanged.
        AddLanguageEntry("UnknownError", "Unknown Error", "Error Message", True)
        ' Nothing is passed explicitly for the comment so that the four-argument overload can be
        ' given the override flag.
        AddLanguageEntry("btnCancel", "Cancel", Nothing, True)
        AddLanguageEntry("btnBack", "Back", Nothing, True)
        AddLanguageEntry("btnNext", "Next", Nothing, True)
        AddLanguageEntry("btnFinish", "Finish", Nothing, True)
        AddLanguageEntry("NoDataExp", "The session file contains no data to export.", True)
        ' There is no override flag, so this entry follows the first-wins rule like the LMS
        ' ignore-non-responders entry above.
        AddLanguageEntry("CSVNoIDField", "The required ID was not found for any of the participants. The CSV cannot be exported using the selected format.")
    End Sub
    ''' <summary>
    ''' Creates the instance on first access and then returns the same object every time. If the
    ''' constructor throws, for example because the language file has no Type attribute, oLanguage
    ''' stays Nothing and the next access tries the whole construction again.
    ''' </summary>
    Public Shared ReadOnly Property Language() As TPLanguage

        Get
            If oLanguage Is Nothing Then oLanguage = New TPLanguage()
            Return oLanguage
        End Get

    End Property

    ''' <summary>
    ''' The order is required. The English texts go in first through Add, where the first
    ''' registration wins, and the file is applied last through indexer assignment, so translations
    ''' replace them. If LoadEnglish ran after the file, the plain Add calls would be dropped for
    ''' keys the file had set, but the override entries in LMSLanguage would write English back over
    ''' the translations. The settings object must be usable before the first access, because
    ''' GetLanguageFilename reads it here.
    ''' </summary>
    Public Sub New()
        LoadAllowedDups()
        LoadEnglish()
        LoadLanguageFile()
    End Sub

    ''' <summary>
    ''' A public list of keys, filled by LoadAllowedDups before any English text is added. Nothing
    ''' in this class reads it.
    ''' </summary>
    Public AllowedDups As ArrayList

    ''' <summary>
    ''' Each call replaces the list with a new instance, so anything other code added to the
    ''' previous list is lost.
    ''' </summary>
    Public Sub LoadAllowedDups()
        AllowedDups = New ArrayList
        ' These keys share their text with the "Open" and "Closed" entries in GeneralLanguage.
        AllowedDups.Add("PollingOpen-ShowbarCollapsed")
        AllowedDups.Add("PollingClosed-ShowbarCollapsed")
    End Sub

    ''' <summary>
    ''' The order of these calls decides which text wins for a repeated key without the override
    ''' flag: GeneralLanguage claims its keys first, LMSLanguage is fourth and overrides some of
    ''' them, and TPExportWizardLanguage runs last. Calling LoadEnglish again on a filled dictionary
    ''' changes only the override entries and leaves every other key as it is.
    ''' </summary>
    Public Sub LoadEnglish()
        GeneralLanguage()
        ReportLanguage()
        ParticipantLanguage()
        LMSLanguage()
        ResponseWareWebLanguage()
        SessionViewerLanguage()
        MainLanguage()
        PreferencesLanguage()
        ConnectionLanguage()
        ResponseDevicesLanguage()
        ScreenshotsLanguage()
        LicenseLanguage()
        QuestionListLanguage()
        SettingsLanguage()
        PresentationLanguage()
        ResultsLanguage()
        StandardsLanguage()
        ParserLanguage()
        TPExportWizardLanguage()
    End Sub

    ''' <summary>
    ''' Maps the current language setting to a base file name, with no directory or extension. Some
    ''' names do not follow the culture code: German_DE gives "lang_ge" and Japanese_JP gives
    ''' "lang_jp". Any enum value not listed falls through to "lang_en".
    ''' </summary>
    Public Function GetLanguageFilename() As String

        Dim sLang As String
        ' This reads the setting as it is before the file is loaded. LoadLanguageXML may then
        ' overwrite it from the file's own Type attribute.
        Select Case TPAllSettings.TPAppSettings.ApplicationSettings.Language
            Case TPApplicationSettings.LanguageType.English_US
                sLang = "lang_en"
            Case TPApplicationSettings.LanguageType.Dutch_NL
                sLang = "lang_nl"
            Case TPApplicationSettings.LanguageType.French_FR
                sLang = "lang_fr"
            Case TPApplicationSettings.LanguageType.German_DE
                sLang = "lang_ge"
            Case TPApplicationSettings.LanguageType.Japanese_JP
                sLang = "lang_jp"
            Case TPApplicationSettings.LanguageType.Korean_KR
                sLang = "lang_kr"
            Case TPApplicationSettings.LanguageType.Portuguese_BR
                sLang = "lang_pt"
            Case TPApplicationSettings.LanguageType.Russian_RU
                sLang = "lang_ru"
            Case TPApplicationSettings.LanguageType.Spanish_ES
                sLang = "lang_es"
            Case TPApplicationSettings.LanguageType.Czech_CZ
                sLang = "lang_cz"
            Case Else
                sLang = "lang_en"
        End Select
        Return sLang

    End Function

    ''' <summary>
    ''' Builds the path as EXECPATH, a backslash, then the base name, so French_FR gives EXECPATH
    ''' &amp; "\lang_fr". When the open returns Nothing, no entries are applied and the built-in
    ''' English stays. Calling this again later applies the file over the current dictionary without
    ''' removing any key.
    ''' </summary>
    Public Sub LoadLanguageFile()
        Dim oHandler As New TPSingleFile
        LanguageDoc = oHandler.SilentOpen(TPApplicationSettings.EXECPATH & "\" & GetLanguageFilename())

        If LanguageDoc IsNot Nothing Then
            LoadLanguageXML(LanguageDoc)
        End If
    End Sub

    ''' <summary>
    ''' Expects a root element with a Type attribute and child elements that each have "Key" and
    ''' "comment" attributes. A missing attribute makes the Attributes indexer return Nothing, and
    ''' reading its Value throws a NullReferenceException, which propagates out of the constructor.
    ''' </summary>
    Private Sub LoadLanguageXML(ByVal xml As XmlDocument)

        Dim oEntry As TPLanguageEntry

        Dim root As XmlElement = xml.DocumentElement
        Dim sLangAttribute As String

        ' The value is compared exactly and case-sensitively below, so "english-us" matches none
        ' of the branches.
        sLangAttribute = root.Attributes("Type").Value

        ' The file's own Type decides the setting: a file opened as "lang_ge" whose Type is
        ' "French-FR" sets French_FR. An unrecognized Type leaves the setting as it was when the
        ' file name was chosen.
        If sLangAttribute = "English-US" Then
            TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.English_US
        ElseIf sLangAttribute = "Portuguese-BR" Then
            TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.Portuguese_BR
        ElseIf sLangAttribute = "German-DE" Then
            TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.German_DE
        ElseIf sLangAttribute = "French-FR" Then
            TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.French_FR
        ElseIf sLangAttribute = "Spanish-ES" Then
            TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.Spanish_ES
        ElseIf sLangAttribute = "Japanese-JP" Then
            TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.Japanese_JP
        ElseIf sLangAttribute = "Korean-KR" Then
            TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.Korean_KR
        ElseIf sLangAttribute = "Dutch-NL" Then
            TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.Dutch_NL
        ElseIf sLangAttribute = "Russian-RU" Then
            TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.Russian_RU
        ElseIf sLangAttribute = "Czech-CZ" Then
            TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.Czech_CZ
        End If

        ' When the resulting setting is English_US, the method returns before applying any entry,
        ' so the built-in English texts stay and an English file's contents are not used. A file
        ' written by CreateLanguageFile carries Type "English-US" and is skipped here until its
        ' Type is changed.
        If TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.English_US Then
            Exit Sub
        End If

        If Not root Is Nothing AndAlso root.HasChildNodes Then
            Dim Node As XmlElement
            ' The loop variable is typed XmlElement, so each child node is cast to it. Every child
            ' of the root must be an element; a comment or text node among them raises an
            ' InvalidCastException.
            For Each Node In root.ChildNodes

                oEntry = New TPLanguageEntry
                oEntry.Text = Node.InnerText
                ' The attribute names are "comment" in lowercase and "Key" with a capital K,
                ' matching what CreateLanguageFile writes. Each element needs both, or reading
                ' Value throws.
                oEntry.Comment = Node.Attributes("comment").Value
                ' Indexer assignment adds or replaces, so the file can add keys with no built-in
                ' text. If the file lists the same Key twice, the later element wins. The
                ' element's own name is not checked.
                LanguageDictionary.Item(Node.Attributes("Key").Value) = oEntry
            Next
        End If

    End Sub

    ''' <summary>
    ''' Looks for an entry in m_sLanguages whose Language equals sLang, then sets the application
    ''' language and raises m_bLanguageChanged. It does not reload the file or the dictionary, so
    ''' the texts already loaded stay in use. A name that is not listed changes nothing, and any
    ''' exception, including one from a Nothing array, is swallowed.
    ''' </summary>
    Public Sub ChangeLanguageFile(ByVal sLang As String)
        Try

            Dim nCount As Integer
            ' UBound on an empty array returns -1, so the loop body never runs. A Nothing array
            ' throws here and ends in the empty Catch.
            For nCount = 0 To UBound(TPAllSettings.TPAppSettings.ApplicationSettings.m_sLanguages)
                If TPAllSettings.TPAppSettings.ApplicationSettings.m_sLanguages(nCount).Language = sLang Then
                    ' Inside a matching entry, "English-US" is handled first, and every other name
                    ' goes through the Select below.
                    If sLang = "English-US" Then
                        TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.English_US
                        m_bLanguageChanged = True
                    Else

                        Select Case sLang

                            Case "Dutch-NL"
                                TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.Dutch_NL
                            Case "French-FR"
                                TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.French_FR
                            Case "German-DE"
                                TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.German_DE
                            Case "Japanese-JP"
                                TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.Japanese_JP
                            Case "Korean-KR"
                                TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.Korean_KR
                            Case "Portuguese-BR"
                                TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.Portuguese_BR
                            Case "Russian-RU"
                                TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.Russian_RU
                            Case "Spanish-ES"
                                TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.Spanish_ES
                            Case "Czech-CZ"
                                TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.Czech_CZ
                            ' This branch is reached only for a name that is listed in
                            ' m_sLanguages but is none of the nine strings above. It falls back to
                            ' English_US and still sets the changed flag.
                            Case Else
                                TPAllSettings.TPAppSettings.ApplicationSettings.Language = TPApplicationSettings.LanguageType.English_US
                        End Select

                        m_bLanguageChanged = True
                    End If
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Shorthand for a built-in entry with no note and no override; the earlier registration of the
    ''' key wins.
    ''' </summary>
    Public Sub AddLanguageEntry(ByVal key As String, ByVal text As String)
        AddLanguageEntry(key, text, Nothing, False)
    End Sub

    ''' <summary>
    ''' Adds a translator note and keeps the first-wins rule. Calls with a String third argument
    ''' resolve to this overload.
    ''' </summary>
    Public Sub AddLanguageEntry(ByVal key As String, ByVal text As String, ByVal comment As String)
        AddLanguageEntry(key, text, comment, False)
    End Sub

    ''' <summary>
    ''' Calls with a Boolean third argument resolve here and get a Nothing note. With True, the
    ''' entry replaces any existing one.
    ''' </summary>
    Public Sub AddLanguageEntry(ByVal key As String, ByVal text As String, ByVal [override] As Boolean)
        AddLanguageEntry(key, text, Nothing, [override])
    End Sub

    ''' <summary>
    ''' With override set, indexer assignment replaces whatever the key held. Otherwise
    ''' Dictionary.Add throws an ArgumentException for an existing key, the empty Catch swallows it,
    ''' and the earlier text stays; "mnuSessSort", added twice in TPExportWizardLanguage, keeps its
    ''' first text this way.
    ''' </summary>
    Public Sub AddLanguageEntry(ByVal key As String, ByVal text As String, ByVal comment As String, ByVal [override] As Boolean)
        Dim Name As String = ""
        Dim Duplicate As Boolean = False
        For Each Name In LanguageDictionary.Keys
            If LanguageDictionary.Item(Name).Text = text Then
                Duplicate = True
                Exit For
            End If
        Next
        ' Each call builds its own entry object, so no two keys share one entry and changing one
        ' entry's fields does not affect another key.
        Dim oEntry As New TPLanguageEntry
        oEntry.Text = text
        oEntry.Comment = comment
        If [override] Then
            LanguageDictionary.Item(key) = oEntry
        Else
            ' The empty Catch also swallows the ArgumentNullException from a Nothing key, so such
            ' a call silently adds nothing. In the override branch the same Nothing key throws
            ' from the indexer and is not caught.
            Try
                LanguageDictionary.Add(key, oEntry)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Going through Language means the first lookup constructs the instance and triggers the whole
    ''' load. An unknown key returns Nothing rather than the key, so callers must handle Nothing.
    ''' The text comes back exactly as stored, with any {n} placeholders still in it.
    ''' </summary>
    Public Shared Function DISPLAYTEXT(ByVal key As String) As String
        If Language.LanguageDictionary.ContainsKey(key) Then
            Return Language.LanguageDictionary.Item(key).Text
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' String.Replace changes every "{1}" in the text: "Question {1}" with "3" becomes "Question
    ''' 3". If Param1 is Nothing, String.Replace treats it as an empty string, so the placeholder is
    ''' removed.
    ''' </summary>
    Public Shared Function DISPLAYTEXT(ByVal key As String, ByVal Param1 As String)
        If Language.LanguageDictionary.ContainsKey(key) Then
            Return Language.LanguageDictionary.Item(key).Text.Replace("{1}", Param1)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Replacement runs in order, {1} and then {2}: "({1} of {2})" with "3" and "12" gives "(3 of
    ''' 12)". A Param1 value that itself contains "{2}" is also changed by the second Replace.
    ''' </summary>
    Public Shared Function DISPLAYTEXT(ByVal key As String, ByVal Param1 As String, ByVal Param2 As String)
        If Language.LanguageDictionary.ContainsKey(key) Then
            Return Language.LanguageDictionary.Item(key).Text.Replace("{1}", Param1).Replace("{2}", Param2)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' No built-in text registered in this class contains {3} or a higher placeholder, so these
    ''' extra parameters matter only for texts that a language file supplies.
    ''' </summary>
    Public Shared Function DISPLAYTEXT(ByVal key As String, ByVal Param1 As String, ByVal Param2 As String, ByVal Param3 As String)
        If Language.LanguageDictionary.ContainsKey(key) Then
            Return Language.LanguageDictionary.Item(key).Text.Replace("{1}", Param1).Replace("{2}", Param2).Replace("{3}", Param3)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Same chain as the shorter overloads, with one more Replace step for {4}; placeholders absent
    ''' from the text are left alone.
    ''' </summary>
    Public Shared Function DISPLAYTEXT(ByVal key As String, ByVal Param1 As String, ByVal Param2 As String, ByVal Param3 As String, ByVal Param4 As String)
        If Language.LanguageDictionary.ContainsKey(key) Then
            Return Language.LanguageDictionary.Item(key).Text.Replace("{1}", Param1).Replace("{2}", Param2).Replace("{3}", Param3).Replace("{4}", Param4)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Adds a {5} step. Any "{0}" or "{6}" in the text passes through unchanged.
    ''' </summary>
    Public Shared Function DISPLAYTEXT(ByVal key As String, ByVal Param1 As String, ByVal Param2 As String, ByVal Param3 As String, ByVal Param4 As String, ByVal Param5 As String)
        If Language.LanguageDictionary.ContainsKey(key) Then
            Return Language.LanguageDictionary.Item(key).Text.Replace("{1}", Param1).Replace("{2}", Param2).Replace("{3}", Param3).Replace("{4}", Param4).Replace("{5}", Param5)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Writes the current dictionary as an XML language file in the shape LoadLanguageXML reads: a
    ''' "Language" root with a Type attribute, and one "String" element per key with "Key" and
    ''' "comment" attributes and the text as element content. Because it writes whatever the
    ''' dictionary holds, running it after a non-English file was loaded produces translated text
    ''' under an English-US label.
    ''' </summary>
    Public Sub CreateLanguageFile(ByVal ProductName As String)

        Dim oDoc As XmlDocument
        Dim oHandler As New TPSingleFile

        oDoc = oHandler.SilentOpen(TPApplicationSettings.EXECPATH & "\" & "TPAW2.2.xml")

        If oDoc IsNot Nothing Then oDoc = Nothing

        oDoc = New XmlDocument()
        oDoc.PreserveWhitespace = True
        Dim oLangElement As XmlElement
        Dim oStringElement As XmlElement

        oLangElement = oDoc.CreateElement("Language")
        ' Type is always "English-US". Since LoadLanguageXML returns early on that value, a
        ' translator must change Type before the file's entries take effect.
        oLangElement.SetAttribute("Type", "English-US")
        oDoc.AppendChild(oLangElement)

        Dim sKey As String
        Dim oTemp As New ArrayList

        ' Dictionary keys have no order that can be sorted in place, so they are copied into an
        ' ArrayList first.
        For Each sKey In LanguageDictionary.Keys
            oTemp.Add(sKey.ToString)
        Next

        ' ArrayList.Sort with the default comparer compares strings using the current culture, so
        ' the output order is alphabetical, for example "Add" before "AddAnsChoice". This keeps
        ' generated files in a stable order that is easy to compare.
        oTemp.Sort()

        For Each sKey In oTemp
            oStringElement = oDoc.CreateElement("String")
            oStringElement.SetAttribute("Key", sKey)
            ' Writes the translator note under the same lowercase "comment" name that
            ' LoadLanguageXML reads, so a generated file can be loaded back once its Type is
            ' changed.
            oStringElement.SetAttribute("comment", LanguageDictionary.Item(sKey).Comment)
            ' Setting InnerText stores the text as a text node, so characters such as "&" or "<"
            ' are escaped when the file is written and restored when it is loaded.
            oStringElement.InnerText = LanguageDictionary.Item(sKey).Text
            oLangElement.AppendChild(oStringElement)
        Next

        oHandler.SilentSave(oDoc)

    End Sub

    ''' <summary>
    ''' Registers the texts for the information and license screens; most take a single {1} value
    ''' from the caller.
    ''' </summary>
    Public Sub LicenseLanguage()
        AddLanguageEntry("TPInfo", "{1} - Information", "{1} is the name of a product")
        AddLanguageEntry("Protect", "This program is protected by US and International copyright laws.")
        AddLanguageEntry("Copyright", "© 2002-2008 {1}  All rights reserved.", "{1} is our company name")
        AddLanguageEntry("VersionCln", "Version: {1}", "Will be replaced by the version number of the application.")
        ' The note states that {1} receives the Type value of the loaded language file.
        AddLanguageEntry("LanguageCln", "Language: {1}", "Language from the ""Type"" field in the language file will be placed here")
        AddLanguageEntry("LabDisabled", "Computer is Lab Disabled")
        AddLanguageEntry("LabEnabled", "Computer is Lab Enabled")
        ' {1} receives either a number or the translated "Unlimited" entry registered just below,
        ' so the caller looks that entry up before filling this one.
        AddLanguageEntry("CapacityCln", "Capacity: {1}", "Will either be replaced with the translated text ""Unlimited"" or a number.")
        AddLanguageEntry("Unlimited", "Unlimited")

    End Sub

    ''' <summary>
    ''' Registers file-import messages and the display names of question types.
    ''' </summary>
    Public Sub ParserLanguage()
        AddLanguageEntry("QTIDocument", "QTI Document")
        AddLanguageEntry("XMLDocument", "XML Document")
        ' The note spells out that {1} is the count of skipped questions; the same pattern as
        ' "Parser-MsgSkipped-2" in GeneralLanguage, but under a separate key.
        AddLanguageEntry("Parser-SkippedQuestions", "{1} questions were skipped due to incompatible formats.", "{1} will be a numeric value that will signify the number of questions skipped in the file being imported into the Question List")
        AddLanguageEntry("Parser-FileNotFound", "File Not Found")
        AddLanguageEntry("Parser-FileNotLoaded", "File Not Loaded")
        AddLanguageEntry("Parser-NoQuestions", "Contains No Questions")
        AddLanguageEntry("Parser-RandomError", "Random Error")

        AddLanguageEntry("Parser-NoValidQuestions", "The file contains no valid questions.")
        AddLanguageEntry("Parser-TotalQuestions", "There are {1} questions in the file.")
        AddLanguageEntry("Parser-Continue", "Would you like to import the remaining {1} question(s)?", "{1} will be replaced by a number")
        AddLanguageEntry("Parser-NumSkipped", "Total Skipped")
        AddLanguageEntry("Parser-OrigNum", "Number in Test")
        AddLanguageEntry("Matching", "Matching")
        AddLanguageEntry("Algorithmic", "Algorithmic")
        AddLanguageEntry("MultipleChoice", "Multiple Choice")
        AddLanguageEntry("MultiResponse", "Multiple Response")
        AddLanguageEntry("TrueFalse", "True/False")
        AddLanguageEntry("Essay", "Essay")
        AddLanguageEntry("ShortAnswer", "Short Answer")
        AddLanguageEntry("Picture", "Picture")
        ' DISPLAYTEXT("PictureChoiceNum", "2") returns "Picture Choice 2"; the "PictureChoice"
        ' entry below is meant to match the start of its translation.
        AddLanguageEntry("PictureChoiceNum", "Picture Choice {1}", "{1} will be replaced with a number, 'Picture Choice 1', 'Picture Choice 2', etc")
        AddLanguageEntry("PictureChoice", "Picture Choice", "The beginning of the translation of 'PictureChoiceNum'")
        AddLanguageEntry("SpeedScoring", "Speed Scoring")
        AddLanguageEntry("M2M", "Moment to Moment")
        AddLanguageEntry("PriorityRanking", "Priority Ranking")
        AddLanguageEntry("Wager", "Wager")

    End Sub

    ''' <summary>
    ''' Registers the participant-list wizard, import and editor texts. It is third in LoadEnglish,
    ''' so for any key repeated later without override, these texts win.
    ''' </summary>
    Public Sub ParticipantLanguage()
        '--Participant list wizard
        'Standard Headers
        AddLanguageEntry("StdHeaders", "Standard Headers")
        'Custom Header
        AddLanguageEntry("CustomHeader", "Custom Header")
        'Custom label in the ComboBox
        AddLanguageEntry("Custom", "Custom")
        'Dialog for Rename field Title or New Field Title
        AddLanguageEntry("EnterNewField", "Please enter a name for the new field")
        'File name filter for the open dialog
        AddLanguageEntry("DataMeth-ImportDlgFilter", "ImportFiles")
        'File filter for the Excel import specified file filters
        AddLanguageEntry("DataMeth-ImpDlgFilterXLS", "Excel Worksheet")
        'File filter for the delimited import specified file filters
        AddLanguageEntry("DataMeth-ImpDlgFilterDel", "Delimited Text File ")
        'File filter for the CSV import specified file filters
        AddLanguageEntry("DataMeth-ImpDlgFilterCSV", "CSV Text File ")
        'File filter for the remaining file system import files
        AddLanguageEntry("DataMeth-ImpDlgFilterAll", "All Files")
        'Text displayed on Browse File button -- Cell Editor Form
        AddLanguageEntry("btnBrowse", "Browse")

        'Typical Educational Tips
        AddLanguageEntry("plwiz-TTipEdu", "Typical educational use")
        'Typical Corporate Tips
        AddLanguageEntry("plwiz-TTipCorp", "Typical corporate, tradeshow, or general purpose use")
        'All Tips
        AddLanguageEntry("plwiz-TTipAll", "Create a list with all available fields")
        'Custom Tips
        AddLanguageEntry("plwiz-TTipCustom", "Choose only the fields you want")
        'TTip on editable fields (Weight and Initial Points) to let the user know that they can edit the text in the cell
        AddLanguageEntry("plwiz-TTipChangeVal", "Click to change value")
        'Auto Label on Weight column
        AddLanguageEntry("plwiz-Auto", "Auto")
        'Anonymous label on the Participant List
        AddLanguageEntry("plwiz-Anon", "Anonymous")

        'Tooltip for removing selected fields
        AddLanguageEntry("plwiz-RemFields", "Remove the selected field(s)")
        'First message below the Participant List Wizard Title
        AddLanguageEntry("plwiz-SelPartFields", "Please select your participant list fields")
        'Hover tip for the Add Custom Field button
        AddLanguageEntry("plwiz-AddCustom", "Add a custom field")
        'Available Fields text above the First List Box
        AddLanguageEntry("plwiz-AvailFields", "Available Fields")
        'Selected Fields text above the Second List Box
        AddLanguageEntry("plwiz-SelFields", "Selected Fields")
        'Error message to let the user know that there is no template designated
        AddLanguageEntry("plwiz-MsgCustomEmpty", "A custom template has not been selected. Please select a custom template or a different template option.")
        'DeleteChk
        AddLanguageEntry("plwiz-DeleteChkMsg", "Are you sure you want to delete the selected template?")
        'Remove Button Label
        AddLanguageEntry("plwiz-Remove", "Remove")
        'Remove All Button Label
        AddLanguageEntry("plwiz-RemoveAll", "Remove All")
        'Top Select Label Header
        AddLanguageEntry("plwiz-Template", "Template")

        'Custom Template Label in the cboTemplates Combobox
        AddLanguageEntry("plwiz-CustomTemp", "Custom Template")
        'Available Fields Template Label in the cboTemplates Combobox
        AddLanguageEntry("plwiz-AllTemp", "Available Fields Template")
        'Coorp Template label in the cboTemplates Combobox
        AddLanguageEntry("plwiz-CorpTemp", "Corporate Template")
        'EduLabel in the cbotemplates combobox
        AddLanguageEntry("plwiz-EduTemp", "Education Template")
        'Blank Template Label in the cboTemplates Combobox
        AddLanguageEntry("plwiz-Blank", "Blank Template")

        'Second message below the Participant List Wizard Title
        AddLanguageEntry("plwiz-SelPartTemp", "Please select a Participant List Template")
        'Third Message below the Participant List Wizard Title
        AddLanguageEntry("plwiz-NameList", "Please name your participant list")
        'Fourth Message below the Participant List Wizard Title
        AddLanguageEntry("plwiz-ClickFinish", "Click ""Finish"" to generate your new Participant List and launch the Participant List Editor. The Editor allows you to add and edit participant information.")

        'Participant List Information Columnheader Label
        AddLanguageEntry("plwiz-AddPartInfo", "Participant List Information")
        'Summary Label on Page 5
        AddLanguageEntry("plwiz-Summary", "Summary")
        'Number of Fields Label on Page 5
        AddLanguageEntry("plwiz-NumFields", "Number of Fields:")
        'Number of Participants Label on Page 5
        AddLanguageEntry("plwiz-NumParts", "Number of Participants:")
        'Name Label on Page 5.
        AddLanguageEntry("plwiz-PLName", "Name:")

        'Participant List Wizard Form Title
        AddLanguageEntry("plwiz-PListWiz", "Participant List Wizard")

        'Message Title for Invalid Chars in the New List Name
        AddLanguageEntry("plwiz-MsgInvalidChars", "A filename cannot contain any of the following characters:")
        'Message for Blank List Name
        AddLanguageEntry("plwiz-MsgEnterPLName", "You must enter a name for you Participant List before continuing.")
        'For Left/Right Buttons
        'Must have at least one field message
        AddLanguageEntry("plwiz-MsgMustHaveField1", "The selected Fields box must include at least one field.")
        'Must have at least one field message also be more descriptive
        AddLanguageEntry("plwiz-MsgMustHaveField2", "Please add a field to continue.")

        ' participant Wiz Error Messages
        'Has the Current Template been modifiued?
        AddLanguageEntry("plwiz-MsgCurTempMod", "The current template has been modified.  Would you like to save these changes as a custom template?")
        'Enter Custom Template Name messsage
        AddLanguageEntry("plwiz-EntCustomTempName", "Please enter a name for your custom template.")
        'New Template default filename
        AddLanguageEntry("plwiz-NewTemp", "New Template")
        'New list default name
        AddLanguageEntry("plwiz-NewList", "New List")
        'Save Template As Text Default
        AddLanguageEntry("plwiz-CreateNewTemp", "(Create a new template)")
        'Field Name Used by the product
        AddLanguageEntry("plwiz-MsgTurningFieldUsed", """{0}"" is already used by {1}.  Please modify your field name.")
        'Field Name Used AnyWhere
        AddLanguageEntry("plwiz-MsgFieldUsed", """{0}"" is already being used as a field name.")
        'Group Name used AnyWhere
        AddLanguageEntry("plwiz-MsgGroupUsed", """{0}"" is already being used as a group name.")

        'Titles for text and excel import forms
        'Text box import form title - Cell Editor Form
        AddLanguageEntry("txtimport-ExcelImp", "Excel File Import")
        'Text box import form title - Cell Editor Form
        AddLanguageEntry("txtimport-TxtImp", "Text File Import")
        'Message after an error while reading the file - Cell Editor Form
        AddLanguageEntry("txtimport-MsgReadErr1", "Could not read text properly.  Please try to open file in a text editor like Notepad to ensure")
        ' This text continues the sentence begun in "txtimport-MsgReadErr1". The caller joins the
        ' two, so a translation has to split the sentence the same way across both keys.
        AddLanguageEntry("txtimport-MsgReadErr2", "the file is properly formatted and not corrupt. Resave the file in your text editor and try to import again.")
        'Tab delimited comboitem label - Cell Editor Form
        AddLanguageEntry("txtimport-TabDel", "Tab Delimited")
        'Comma Delimited comboitem label - Cell Editor Form
        AddLanguageEntry("txtimport-CommaDel", "Comma Delimited")
        'Options groupbox label in icw Imported File Dialog - Cell Editor Form
        AddLanguageEntry("txtimport-Options", "Options")
        'Label next to Starting Row numeric updown in icw Imported File Dialog - Cell Editor Form
        AddLanguageEntry("txtimport-StartCol", "Starting Column")
        'Label next to Starting Col numeric updown in icw Imported File Dialog - Cell Editor Form
        AddLanguageEntry("txtimport-StartRow", "Starting Row")
        'Label for Text Qualifier List Box - Cell Editor Form
        AddLanguageEntry("txtimport-TxtQual", "Text qualifier")
        'Label for No Text Qualifier in Text Qualified List Box - Cell Editor Form
        AddLanguageEntry("txtimport-None", "(none)")
        'Other delimiter radio button label - Cell Editor Form
        AddLanguageEntry("txtimport-Other", "Other")
        'Import button label in the Text Import Dialog - Cell Editor Form
        AddLanguageEntry("txtimport-Import", "Import")
        'Message Displayed when the user clicks on the Import Button in the Text Import Dialog - Cell Editor Form
        AddLanguageEntry("txtimport-ImportWarn", "Importing data will overwrite all of the data currently in the grid. Do you want to proceed?")

        'Form Title Participant List Editor - Participant List Editor
        AddLanguageEntry("InfoDlg-PListEd", "Participant List Editor")
        'Title message tooltip - Participant List Editor
        AddLanguageEntry("InfoDlg-InvalidListTitle", "Invalid Participant List")
        'Label for BtnSortCol -- Participant List Editor
        AddLanguageEntry("InfoDlg-Sort", "Sort Column")
        'Label for BtnRemovePart -- Participant List Editor
        AddLanguageEntry("InfoDlg-RemovePart", "Remove Participant(s)")
        'Label for BtnAddPart - ParticipantListEditor
        AddLanguageEntry("InfoDlg-AddPart", "Add Participant")
        'Error when Trying to remove DevID - Participant List Editor
        AddLanguageEntry("InfoDlg-DevIDRemoveMsg", "The ""Device ID"" field may not be removed.")
        'Error when Trying to Rename DevID - Participant List Editor
        AddLanguageEntry("InfoDlg-DevIDRenameMsg", "The ""Device ID"" field may not be renamed.")
        'Error Box Title when trying to rename, remove, edit devid - Participant List Editor
        AddLanguageEntry("InfoDlg-DevIDMsgTitle", "Edit Not Permitted")
        ' A title-only entry; the message text that goes with it is looked up under another key.
        AddLanguageEntry("InfoDlg-ChangeExtensionMsgTitle", "File Extension Changed")
        'Title Rearrange Column Hover Tip for Check Box
        AddLanguageEntry("InfoDlg-Rearrange", "Check to rearrange column order")
        'Hoverate for the Toggle functionality (Rearrange) -- Participant List Editor
        AddLanguageEntry("InfoDlg-ChkModeHoverTip", "Checking this box will allow the columns to be reordered. The editing functionality will be limited while this box is checked. " & ControlChars.NewLine &
             "To rearrange the columns, simply click in the column header and drag the column to the desired position." & ControlChars.NewLine &
             "Uncheck the box to restore editing functionality.", "Please include the line breaks in the translation for tooltip readability.")
        'Hover tip for Last Row - Participant List Editor
        AddLanguageEntry("InfoDlg-TTipLastRow", "Pressing the Enter button while in the last row will add a new row to the list.")
        'Label for Rename Column Right-Click Context Menu - Participant List Editor
        AddLanguageEntry("InfoDlg-RenameField", "Rename Field")
        'Label for Remove Column Right-Click Context Menu - Participant List Editor
        AddLanguageEntry("InfoDlg-RemoveField", "Remove Field")
        'Label for Include In Team Competition Right-Click Context Menu - Participant List Editor
        AddLanguageEntry("InfoDlg-IncludeTeam", "Include in Team Competition")
        'Label for Find Button - Participant List Editor
        AddLanguageEntry("InfoDlg-btnFind", "Find")
        ' Title for the point-range message on the next line.
        AddLanguageEntry("InfoDlg-InvalidPtsTitle", "Invalid Point Total")
        ' The -10000 to 10000 range appears only in this text; this class does not check point
        ' values.
        AddLanguageEntry("InfoDlg-InvalidPtsMsg", "The specified point value is invalid. Please enter a point value between -10000 and 10000.")
        'Find Next Button - Find Form
        AddLanguageEntry("frmFind-FindNext", "Find Next")
        'Replace Button - Find Form
        AddLanguageEntry("frmFind-Replace", "Replace")
        'ReplaceAll Button - Find Form
        AddLanguageEntry("frmFind-ReplaceAll", "Replace All")
        'Label for lblReplace label above the Replace text box - Find Form
        AddLanguageEntry("frmFind-lblReplace", "Replace with:")
        'Label for lblFind label above the Find text box - Find Form
        AddLanguageEntry("frmFind-lblFind", "Find what:")
        'Save As Dialog Label - File Context Menu Item - Participant List Editor
        AddLanguageEntry("SaveAs", "Save As...")
        'Select All For the Edit Menu - Participant List Editor
        AddLanguageEntry("InfoDlg-SelectAll", "Select All")
        'Excel/Delimited text file label in the files of type - Participant List Editor
        AddLanguageEntry("InfoDlg-XlDel", "Excel/Delimited Text File")
        ' The text points users to the File menu, so it must match the translated menu names.
        AddLanguageEntry("InfoDlg-TTipOpenList", "Please select a Participant List you would like to edit by clicking the File menu and click Open.")
        AddLanguageEntry("InfoDlg-PartInfo", "Participant Information")
        ' Used as a file-dialog description; unlike "SessionFilter", it carries no "|pattern" part
        ' of its own.
        AddLanguageEntry("OpenDlgFilter1", "2008 Participant List")
        AddLanguageEntry("Saved", "Participant Information has been saved.")
        'Save Message - Participant List Editor
        AddLanguageEntry("InfoDlg-MsgSaveChanges", "Would you like to save your changes?")
        'EnterField Message - Participant List Editor
        AddLanguageEntry("InfoDlg-InputField", "Please enter the name of the Field.")
        'Message when duplicates are found - Participant List Editor
        AddLanguageEntry("InfoDlg-DupsFound1", "Duplicate device IDs have been found in your list. Please make sure each participant's Device ID is unique.")
        'Message that appears in the message box when duplicates are found and the deviceid is highlighted yellow - Participant List Editor
        AddLanguageEntry("InfoDlg-DupsFound2", "The duplicates have been highlighted in yellow.")
        ' Same highlighting wording as "InfoDlg-DupsFound2", but kept under its own key.
        AddLanguageEntry("InfoDlg-InvalWeight2", "The invalid weights have been highlighted in yellow.")
        'Tooltip for the Select All button - Participant List Editor
        AddLanguageEntry("InfoDlg-TTipSelAll", "Selects all cells for editing.")
        'Tooltip for the Close Form button = Participant List Editor
        AddLanguageEntry("InfoDlg-TTipSaveClose", "Saves Changes and Closes.")
        'Too Many Rows Selected When Renaming -- Participant List Editor
        AddLanguageEntry("InfoDlg-RenameSelTooManyColMsg", "You may rename only one field at a time. Please deselect any additional fields.")
        'No Rows Selected When Renaming -- Participant List Editor
        AddLanguageEntry("InfoDlg-RenameSelZeroColMsg", "You must select at least one field to rename.")
        'Message Box Title for number of Fields Selected When Renaming - Participant List Editor
        AddLanguageEntry("InfoDlg-RenameSelTooManyColMsgTitle", "Too Many Fields Selected")
        'Message Box Title when no fields are selected when renaming -- Participant List Editor
        AddLanguageEntry("InfoDlg-RenameSelZeroColMsgTitle", "Please Select A Field To Rename")
        'Message Box - Too Many Fields Selected -- Remove Button - Participant List Editor
        AddLanguageEntry("InfoDlg-RemoveSelTooManyColMsg", "You may Remove only one field at a time. Please deselect any additional fields.")
        'Message Box = No Fields Selected -- Remove Button - Participant List Editor
        AddLanguageEntry("InfoDlg-RemoveSelZeroColMsg", "You must select at least one field to Remove.")
        'Message Box Title - Remove Warning Message - Participant List Editor
        AddLanguageEntry("InfoDlg-RemoveSelZeroColMsgTitle", "Please Select A Field To Remove")
        'Label for Add Field Button in the Context Menu Strip - Participant List Editor
        AddLanguageEntry("InfoDlg-AddField", "Add Field")
        'Message Box - No Cells Selected if you attempt to paste - Participant List Editor
        AddLanguageEntry("InfoDlg-NoCellsSelectedMsg", "There are no cells currently selected. Please select a cell or cells to paste to.")
        'Message Box Title - No Cells Selected - Participant List Editor
        AddLanguageEntry("InfoDlg-NoCellsSelectedMsgTitle", "Please Select Cell(s)")

        'Tooltip for text import dialog for the modcell from show saved data dialog
        'Text box import form title - Participant List Editor
        AddLanguageEntry("ImpTxt", "Import Text File")

        ' Registers the texts of the real-time registration tool.
        AddLanguageEntry("RegToolHeader", "Real-Time Registration Tool")
        AddLanguageEntry("SavePListPrompt", "Would you like to save changes to the participant list?")
        AddLanguageEntry("RegistrationOpen", "Registration Open")
        AddLanguageEntry("RegistrationClosed", "Registration Closed")
        AddLanguageEntry("LoadBeforeRegister", "You must load a participant list before starting registration.")
        AddLanguageEntry("SavePList", "Save Participant List")
        AddLanguageEntry("PartsRegistered", "Participants Registered")
        ' The 15-second cycle is stated only in this tooltip text.
        AddLanguageEntry("TT-RegCycle", "Display a new set of participants every 15 seconds.")
        AddLanguageEntry("TT-RegBack", "Move to the previous set of participants.")
        ' The stored text is returned exactly as written here, spacing included.
        AddLanguageEntry("TT-RegForward", "Moveto the next set of participants.")
        AddLanguageEntry("RegSaveError", "An error occured saving participant list changes.")
        AddLanguageEntry("PartListDisplay", "Participant List Display")
        '--Participant Info Dialog

    End Sub

    ''' <summary>
    ''' Registers the settings-window texts. Most settings come as a pair of keys, a name and a
    ''' description under the name plus "Desc" or, in some entries, "Des", such as "TPSavePathDes"
    ''' and "EnforcePartListDes".
    ''' </summary>
    Public Sub PreferencesLanguage()
        '--Preferences
        AddLanguageEntry("Application", "Application")
        AddLanguageEntry("ResponseDevices", "Response Devices")
        AddLanguageEntry("General", "General")
        AddLanguageEntry("2DChart", "2D Bar Chart")
        AddLanguageEntry("3DChart", "3D Bar Chart")

        AddLanguageEntry("ApplicationSettings", "Application Settings")
        AddLanguageEntry("FileLoc", "File Location")
        AddLanguageEntry("BackgroundColor", "Background Color")
        AddLanguageEntry("BackgroundColorDesc", "Sets the background color of the Showbar and other windows in DraleZa AnyWhere.")

        AddLanguageEntry("TPSavePathDes", "This setting allows you to specify the location where DraleZa AnyWhere sessions and participant lists are to be saved.  Network resources can be used as default save locations.")
        AddLanguageEntry("ShortcutKeys", "Shortcut Keys")
        AddLanguageEntry("StartStopPolling", "Start/Stop Polling")
        AddLanguageEntry("StartStopPollingDesc", "Keyboard shortcut to start polling and stop polling.")
        AddLanguageEntry("CountdownPlayPause", "Play/Pause Countdown Timer")
        AddLanguageEntry("CountdownPlayPauseDesc", "Keyboard shortcut to play or pause the countdown timer if it is active.")
        AddLanguageEntry("CountdownShowHide", "Show/Hide Countdown Timer")
        AddLanguageEntry("CountdownShowHideDesc", "Keyboard shortcut to show or hide the countdown timer.")

        AddLanguageEntry("ToggleResponseGrid", "Show/Hide Response Grid")
        AddLanguageEntry("ToggleResponseGridDesc", "Keyboard shortcut to show or hide the response grid.")
        AddLanguageEntry("ToggleNonResponseGrid", "Show/Hide Nonresponse Grid")
        AddLanguageEntry("ToggleNonResponseGridDesc", "Keyboard shortcut to show or hide the nonresponse grid.")

        AddLanguageEntry("RespDevSettings", "Response Device Settings")
        AddLanguageEntry("RespDevGen", "Response Device General")

        AddLanguageEntry("ForceChannelChange", "Force Channel Change")
        ' The description explains how a True or False value of the setting behaves. Any change in
        ' that behavior must be reflected in this text and in every translation of it.
        AddLanguageEntry("ForceChannelChangeDesc", "This setting, when set to True, allows you to retain the channel as set in the ResponseCard channel settings above.  If set to False, the channel will default to the last used channel on the ResponseCard RF receiver.")

        AddLanguageEntry("EnforcePartList", "Enforce Participant List")
        AddLanguageEntry("EnforcePartListDes", "This setting, when set to True, allows you to exclude the responses from participants who are not in the loaded Participant List.  If set to False, all participants' responses will be accepted and appended to the end of the list.")
        AddLanguageEntry("OverwriteUserInformation", "Overwrite User Information")
        AddLanguageEntry("OverwriteUserInformationDesc", "This setting, when set to True, allows User Information from a ResponseCard XR to overwrite information in a loaded participant list.  If set to False, the User Information will be written only if that information is currently blank.")

        AddLanguageEntry("InvalidResponseNotification", "Invalid Response Notification")
        AddLanguageEntry("InvalidResponseNotificationDesc", "This setting, when set to True, allows the ResponseCard to blip red a few times to indicate an invalid response was chosen or green to indicate a valid response was chosen.")

        AddLanguageEntry("RespCardChannels", "ResponseCard Channels")

        AddLanguageEntry("RespCardChannel", "ResponseCard Channel")
        AddLanguageEntry("Unknown", "Unknown")

        AddLanguageEntry("GenSettings", "General Settings")

        AddLanguageEntry("ShowResults", "Show Results")
        AddLanguageEntry("ShowResultsDesc", "If set to True then the results window will be made visible when polling is closed.")

        AddLanguageEntry("IncludeScreenShots", "Include Screen Shots")
        AddLanguageEntry("IncludeScreenShotsDesc", "Determines if screen shots are taken at the close of polling and saved in the session file.")
        AddLanguageEntry("ShowStatusItem", "Show Status Item")
        AddLanguageEntry("ShowStatusItemDesc", "If set to True, the status icon will be displayed in the system tray.")

        AddLanguageEntry("ChartSettings", "Chart Settings")
        AddLanguageEntry("ChartType", "Chart Type")
        AddLanguageEntry("ChartTypeDesc", "This setting allows you to specify the default chart type.")

        AddLanguageEntry("FirstChartColor", "First Chart Color")
        AddLanguageEntry("SecondChartColor", "Second Chart Color")
        AddLanguageEntry("ThirdChartColor", "Third Chart Color")
        AddLanguageEntry("FourthChartColor", "Fourth Chart Color")
        AddLanguageEntry("FifthChartColor", "Fifth Chart Color")
        AddLanguageEntry("SixthChartColor", "Sixth Chart Color")
        AddLanguageEntry("SeventhChartColor", "Seventh Chart Color")
        AddLanguageEntry("EighthChartColor", "Eighth Chart Color")
        AddLanguageEntry("NinthChartColor", "Ninth Chart Color")
        AddLanguageEntry("TenthChartColor", "Tenth Chart Color")

        AddLanguageEntry("ChartColorDesc", "Color used for bars of the chart.")

        AddLanguageEntry("FIBSlides", "Fill in the Blank Slides")
        AddLanguageEntry("NumResults", "Number of Results")
        AddLanguageEntry("NumResultsDesc", "The number of unique values to display in the table of answers.")
        AddLanguageEntry("IncludeOtherResults", "Include Other Results")
        AddLanguageEntry("IncludeOtherResultsDesc", "Allow the table to be populated with results other than what is defined in the keywords.")

        AddLanguageEntry("Defaults", "Defaults")
        AddLanguageEntry("Lang", "Language")
        AddLanguageEntry("LangDesc", "This setting allows you to specify which language should be displayed. Changes will take effect after closing the Settings Window.")
        AddLanguageEntry("Misc", "Miscellaneous")

        AddLanguageEntry("ShowBalloon", "Show Balloon Tip")
        AddLanguageEntry("ShowBalloonDesc", "This setting allows you to choose whether to display the balloon tip on the status icon.")

        AddLanguageEntry("DisplayFont", "Display Font")
        AddLanguageEntry("DisplayFontDesc", "The selected font will be used for labels on charts")

        AddLanguageEntry("TableFont", "Table Font")
        AddLanguageEntry("TableFontDesc", "The selected font will be used for text on the fill in the blank slides.")

        ' The 75 to 82 channel range appears only in this warning text.
        AddLanguageEntry("ChanWarn", "Channels between 75 and 82 are accessible, however, using one of these channels may disable some advanced capabilities of the ResponseCard XR.  Would you like to continue?")
        'Colors Context Menu - Colors Window
        AddLanguageEntry("Colors-SelectColor", "Select Color", "Used for dialog box title")

        AddLanguageEntry("CountdownTime", "Countdown Timer Duration")
        ' The 1 to 999 limit in this description is repeated in "CountdownTimeError" below; both
        ' must change together if the limit changes.
        AddLanguageEntry("CountdownTimeDesc", "The number of seconds before polling closes when using a countdown timer. Value must be a number from 1 to 999.")
        AddLanguageEntry("CountdownTimeError", "The duration must be a number from 1 to 999.")

        AddLanguageEntry("GridSettings", "Response Grid Settings")
        AddLanguageEntry("GridRotationTime", "Rotation Time")
        AddLanguageEntry("GridFontSize", "Font Size")
        AddLanguageEntry("GridBlankColor", "Base Color")
        ' {1} takes the cell color's index, giving labels like "Cell Color 3".
        AddLanguageEntry("GridCellColor", "Cell Color {1}")
        AddLanguageEntry("GridDisplayType", "Cell Text")
        AddLanguageEntry("GridRotationTimeDesc", "The number of seconds before the Response Grid advances.")
        AddLanguageEntry("GridFontSizeDesc", "Font size of the cell text.")
        AddLanguageEntry("GridBlankColorDesc", "Cell Color for a non-responder.")
        ' The text is registered as an empty string, so DISPLAYTEXT returns "" for this key,
        ' unlike an unknown key, which returns Nothing.
        AddLanguageEntry("GridCellColorDesc", "")
        AddLanguageEntry("GridDisplayTypeDesc", "Choose what Text you want to see in the cell.")

        ' The trailing colon is part of the key, so "GridFontSize:" and "GridFontSize" are
        ' different entries.
        AddLanguageEntry("GridFontSize:", "Font Size: {1}", "Number is the Font Size")
        AddLanguageEntry("GridRotate", "Rotate", "Label for buttons that go to the next and previous Grid pages.")
        AddLanguageEntry("GridDisplayType1", "Name Only")
        AddLanguageEntry("GridDisplayType2", "Device ID Only")
        AddLanguageEntry("GridDisplayType3", "Name and Device ID")

        AddLanguageEntry("RestoreDefaults", "This will restore the settings back to the default installation state.  Do you want to continue?")

        ' {1} takes the count of devices that have responded, giving "Device ID (12)" for 12.
        AddLanguageEntry("PollTestDevID", "Device ID ({1})", "{1} is the number of devices that have responded")
    End Sub

    ''' <summary>
    ''' Registers the presentation texts, including the slide counters.
    ''' </summary>
    Public Sub PresentationLanguage()
        '--Presentation Dialog
        AddLanguageEntry("Presentation", "Presentation")
        AddLanguageEntry("DisplayQA", "Display Questions and Answers", "Settings Label")
        AddLanguageEntry("DisplayQADesc", "If set to True, the Questions and Answers will be displayed in a presentation style when polling is opened.")
        AddLanguageEntry("QuestionFont", "Question Font")
        AddLanguageEntry("QuestionFontDesc", "The font used for displaying the Question in the presentation.")
        AddLanguageEntry("AnswerFont", "Answer Font")
        AddLanguageEntry("AnswerFontDesc", "The font used for displaying the Answers in the presentation.")
        AddLanguageEntry("Fullscreen", "Fullscreen")
        AddLanguageEntry("FullscreenDesc", "If set to True, the Questions and Answers will be displayed in Fullscreen mode.")
        ' The parentheses are fixed text: DISPLAYTEXT("SmallSlideCount", "3", "12") returns "(3 of
        ' 12)".
        AddLanguageEntry("SmallSlideCount", "({1} of {2})", "This denotes which slide is currently being polled from the list of questions in a Question List.  The () allow it to stand out on the showbar.  {1} is the currently polled question number {2} is the total question count")
        ' The same values here give "3 / 12".
        AddLanguageEntry("LargeSlideCount", "{1} / {2}", "This denotes which slide is currently being polled from the list of questions in a Question List.  {1} is the currently polled question number {2} is the total question count")
    End Sub

    ''' <summary>
    ''' Registers the report titles, headers and report-limit messages.
    ''' </summary>
    Public Sub ReportLanguage()
        'Report Titles
        AddLanguageEntry("ResultsByQuestion", "Results by Question", "Report Title")
        AddLanguageEntry("ResultsByQuestionScreenshots", "Results by Question with Screenshots", "Report Title")
        AddLanguageEntry("IndividualResults", "Individual Results", "Report Title")
        AddLanguageEntry("IndividualScore", "Individual Score", "Report Title")
        AddLanguageEntry("IndividualStandards", "Individual Standards", "Report Title")
        AddLanguageEntry("OverallStandards", "Overall Standards", "Report Title")
        'header info
        AddLanguageEntry("SessionName", "Session Name: ", "Keep the colon and space for separation")
        AddLanguageEntry("Created", "Created: ", "Keep the colon and space for separation")
        'end header info
        'Field Names
        'Question Types
        AddLanguageEntry("Essay-Report", "(essay)")
        AddLanguageEntry("FIB-Report", "(fill in the blank)")
        AddLanguageEntry("M2M-Report", "(moment to moment)")
        AddLanguageEntry("Matching-Report", "(matching)")
        AddLanguageEntry("NumResp-Report", "(numeric response)")
        'Fields
        AddLanguageEntry("DevIDColon", "Device ID:", "Keep the colon for seperation")
        AddLanguageEntry("FirstNameColon", "First Name:", "Keep the colon for seperation")
        AddLanguageEntry("LastNameColon", "Last Name:", "Keep the colon for seperation")
        AddLanguageEntry("UserDataColon", "User Data:", "Keep the colon for seperation")
        AddLanguageEntry("FieldColon", "{1}:", "Keep the colon for seperation")
        'End Field Names
        AddLanguageEntry("ShowAllFields", "Show All Participant Fields")
        ' A single-letter marker; the matching "IncorrectIndicator" is on the next line.
        ' Translators must keep each to one character as the note asks.
        AddLanguageEntry("CorrectIndicator", "c", "One letter representation of 'correct'")
        AddLanguageEntry("IncorrectIndicator", "i", "One letter representation of 'incorrect'")
        ' DISPLAYTEXT("QuestionNumber", "5") returns "5.) " with its trailing space, so the
        ' question text can follow directly.
        AddLanguageEntry("QuestionNumber", "{1}.) ", "Question Number followed by period and then a parenthesis '5.) ' & make sure to retain the space at end")
        AddLanguageEntry("NoPartList-Report", "The session does not contain a participant list.")
        AddLanguageEntry("Percent-Paren", "(percent)")
        AddLanguageEntry("Count-Paren", "(count)")
        ' DISPLAYTEXT("Number-Percent", "35.85") returns "35.85%". The caller formats the number;
        ' this entry only adds the sign.
        AddLanguageEntry("Number-Percent", "{1}%", "35.85%")
        'Report Questions
        'Load Report
        AddLanguageEntry("SavedSessions", "Saved Sessions")
        AddLanguageEntry("RecentSessions", "Recent Sessions")
        AddLanguageEntry("Print", "Print")
        AddLanguageEntry("LoadSession", "Load Session")
        AddLanguageEntry("AcceptedValue", "Accepted Value: {1}", "{1} is a number")
        AddLanguageEntry("AcceptedRange", "Accepted Range: {1} to {2}", "{1} is the minimum value and {2} is the maximum value")
        AddLanguageEntry("SessionDNE", "The selected session no longer exists.  It will be removed from the recent sessions list.")
        ' The 5,000 limit appears here and in "TotalParticipantsError"; both are text only.
        AddLanguageEntry("NumPartsSplit", "The number of participants in the session exceeds the limits of the report.  Please choose a range of participants to print.  (The range must include 5,000 or less participants.)")
        'Split Report
        AddLanguageEntry("LimitsTitle", "DraleZa AnyWhere - Participant Report Limits")
        AddLanguageEntry("LowerLimit", "Lower Limit")
        AddLanguageEntry("UpperLimit", "Upper Limit")
        AddLanguageEntry("LowerLimitError", "Lower Limit must be greater than or equal to 1.")
        ' {1} takes the total participant count, so the message reads "... participants (250)" for
        ' 250.
        AddLanguageEntry("UpperLimitError", "Upper Limit must be less than or equal to the number of participants ({1})", "{1} will be the number of total participants in the session file.  Would like to have it separated by the () or whatever symbols are appropriate.")
        AddLanguageEntry("TotalParticipantsError", "The total number of participants must be less than or equal to 5,000.")
        AddLanguageEntry("ParticipantCountError", "You must choose at least one participant to display the report.")
        'Picklist Report
        AddLanguageEntry("AvailReports", "Available Reports")
        AddLanguageEntry("HTMLReps", "HTML Reports")
        AddLanguageEntry("CSVReps", "CSV Reports")
        'Save Window
        AddLanguageEntry("SaveHTML", "Save as HTML")
        AddLanguageEntry("SaveCSV", "Save as CSV")
        'Aded for Over 4K Participants
        AddLanguageEntry("KeywordsColon", "Keywords:")
        AddLanguageEntry("OtherColon", "Responses Other:")
        AddLanguageEntry("NoRespInPart", "No responses found for the included Participant List.")

    End Sub

    ''' <summary>
    ''' Registers the response-device, messaging, log and test-poll texts.
    ''' </summary>
    Public Sub ResponseDevicesLanguage()
        'Default Question And Answer Text
        AddLanguageEntry("DefQuestText", "Question {1}", "Title of Default Question")
        AddLanguageEntry("DefAnswerText", "Answer {1}", "Title of Default Answer")
        AddLanguageEntry("Simulated", "Simulated", "Auto Generated Testing Data")
        AddLanguageEntry("Channels", "Channel(s)", "Channel(s) X, Y, and Z")
        AddLanguageEntry("IROnly", "IR Only")

        AddLanguageEntry("NoResponseSource", "No Response Source")
        AddLanguageEntry("LoginInfo", "Connection Information")
        AddLanguageEntry("SimulatedWarning", "The Session contains Simulated Data and must be setup to only receive Simulated Data")
        AddLanguageEntry("NoResponseSourceWarning", "There are no sources available for responses. Please plug in a receiver or connect to ResponseWare.")

        AddLanguageEntry("SendMsg", "Send Message")
        AddLanguageEntry("SendMsgTo", "Send message to")
        AddLanguageEntry("ClearHist", "Clear History")
        AddLanguageEntry("AllDevices", "All Devices")
        AddLanguageEntry("SpecificDev", "Specific Device")
        AddLanguageEntry("DevIDSays", "Device ID {1} says", "{1} is a device's number")
        AddLanguageEntry("DevHasQues", "Device {1} has a question or comment.", "{1} is a device's number")
        AddLanguageEntry("YouSaidAllDevs", "You said to all devices")
        AddLanguageEntry("YouSaidSpecDev", "You said to Device ID {1}", "{1} is a device's number")
        'Log
        AddLanguageEntry("LOGMSG_REPOLL", "Repolling '{1}'", "{1) is the title of the question being repolled")
        AddLanguageEntry("LOGMSG_POLL_FIB", "Polling Short Answer Question '{1}'", "{1) is the title of the question being Polled")
        AddLanguageEntry("LOGMSG_POLL_SINGLE", "Polling Single Response Question '{1}'", "{1) is the title of the question being Polled")
        AddLanguageEntry("LOGMSG_POLL_NUMRESP", "Polling Numeric Response Question '{1)'", "{1) is the title of the question being Polled")
        'Receiver Messages
        AddLanguageEntry("NO_FTDI_MSG", "You have inserted an older receiver that requires the FTDI Drivers.")
        'TestPoll
        AddLanguageEntry("PollingTest", "Polling Test")
        AddLanguageEntry("StartTest", "Start Test")
        AddLanguageEntry("EndTest", "End Test")
        AddLanguageEntry("ClearRespList", "Clear Responses")

        'licensing
        AddLanguageEntry("LicenseWarning", "One or more receivers are not licensed to work with {1}." & ControlChars.NewLine &
                                           "The receivers may still be used but they will not affect capacity.", "{1} is the product name.")
    End Sub

    ''' <summary>
    ''' Registers the texts of the web response service. Most keys carry the "RWW-" prefix; the
    ''' unprefixed "Disconnect" below is a separate key from "RWW-Disconnect".
    ''' </summary>
    Public Sub ResponseWareWebLanguage()
        '--ResponseWareWebGenerate
        AddLanguageEntry("RWW-Generate", "Obtain New ID")
        AddLanguageEntry("Disconnect", "Disconnect")
        AddLanguageEntry("RWW-Welcome", "Welcome")
        AddLanguageEntry("RWW-SessionID", "Session ID")
        AddLanguageEntry("RWW-CurConnect", "Number of Connections")
        AddLanguageEntry("RWW-RememberMe", "Save Username and Password")

        AddLanguageEntry("RWW-AvgRespTime", "Average Response Time")
        AddLanguageEntry("RWW-ErrorRate", "Error Rate")
        AddLanguageEntry("RWW-EventCode", "Event Code")
        AddLanguageEntry("RWW-Optional", "Optional")
        ' This tooltip and "RWW-EventCode-tt-2" are two separate lines shown for the same field.
        AddLanguageEntry("RWW-EventCode-tt-1", "Only required for short term events such as conferences or meetings.")
        AddLanguageEntry("RWW-EventCode-tt-2", "Leave blank unless provided an event code by your sales representative.")

        AddLanguageEntry("RWW-EventOver", "Event has ended")
        AddLanguageEntry("RWW-EventNotStarted", "Event has not yet started")
        AddLanguageEntry("RWW-EventInvalid", "Event Code is invalid")
        AddLanguageEntry("RWW-EventUnlicensed", "Event is not licensed at this time")

        AddLanguageEntry("RWW-LoginInvalid", "The Username and/or Password is invalid")
        AddLanguageEntry("RWW-LoginDisabled", "User is Disabled")
        AddLanguageEntry("RWW-LoginNoHost", "User can not Host Sessions")

        AddLanguageEntry("RWW-AccountDisabled", "Presenter privileges have been disabled. Please contact the administrator.")
        AddLanguageEntry("RWW-AccountNotLicensed", "Account is Not Licensed")
        AddLanguageEntry("RWW-BadURL", "The specified URL is invalid. Please enter a valid URL")
        AddLanguageEntry("RWW-EventRequired", "Event Code required for this account")
        '--Add--'
        AddLanguageEntry("RWW-WelcomeToRW", "Welcome to {1}", "{1} is a product name")
        AddLanguageEntry("RWW-Description", "The Next Generation in Response Technology. {1} - our revolutionary new response system for mobile devices and more.", "{1} is a product name")
        AddLanguageEntry("RWW-ViewPrivacy", "View Privacy Statement")
        AddLanguageEntry("RWW-ViewTerms", "View Terms of Use Agreement")
        AddLanguageEntry("RWW-Agree", "I have read both the Privacy Statement and the Terms of Use Agreement")

        AddLanguageEntry("RWW-Accept", "Accept")
        AddLanguageEntry("RWW-Decline", "Decline")
        AddLanguageEntry("RWW-LicenseAgreement", "{1} - License Agreement", "{1} is the name of a product")
        AddLanguageEntry("RWW-Disconnect", "The Connection to the ResponseWare server has been lost.")
        AddLanguageEntry("RWW-UseBasicMode", "Use Basic Mode")
        AddLanguageEntry("RWW-ReservedID", "Reserved ID")
        '--ResponseWareWebGenerate
    End Sub

    ''' <summary>
    ''' Registers the result-format labels. Each one is padded so its opening parenthesis lands at
    ''' position 6 in a monospace tooltip: "0%" plus 4 spaces, "0.0%" plus 2, "0.00%" plus 1 and "0"
    ''' plus 5 all make 6 characters.
    ''' </summary>
    Public Sub ResultsLanguage()
        '--Results
        AddLanguageEntry("ResultsFor", "Results for {1}", "{1} is the question text")
        ' DISPLAYTEXT("MarkCorrect", "2") returns "Mark answer 2 as correct.".
        AddLanguageEntry("MarkCorrect", "Mark answer {1} as correct.", "{1} is answer number")
        AddLanguageEntry("PerNoDec", "0%    (Percentage: No Decimal Places)", "PerNoDec, PerOneDec, PerTwoDec, and AbsCount.  Please make sure that the beginning parentheses in these 4 entries line up when translated for tooltip display alignment.")
        AddLanguageEntry("PerOneDec", "0.0%  (Percentage: One Decimal Place)", "PerNoDec, PerOneDec, PerTwoDec, and AbsCount.  Please make sure that the beginning parentheses in these 4 entries line up when translated for tooltip display alignment.")
        AddLanguageEntry("PerTwoDec", "0.00% (Percentage: Two Decimal Places)", "PerNoDec, PerOneDec, PerTwoDec, and AbsCount.  Please make sure that the beginning parentheses in these 4 entries line up when translated for tooltip display alignment.")
        AddLanguageEntry("AbsCount", "0     (Absolute Count)", "PerNoDec, PerOneDec, PerTwoDec, and AbsCount.  Please make sure that the beginning parentheses in these 4 entries line up when translated for tooltip display alignment.")
    End Sub

    ''' <summary>
    ''' Registers the texts of the screenshot extraction feature.
    ''' </summary>
    Public Sub ScreenshotsLanguage()
        AddLanguageEntry("SelectScreenshotSession", "Please select a session to extract screenshots from.")
        AddLanguageEntry("SelectScreenshotFolder", "Please select a destination folder for the screenshots to be extracted to.")
        AddLanguageEntry("Extract", "Extract")
        AddLanguageEntry("Screenshots", "Screenshots")
        AddLanguageEntry("ExtractError", "There was an error attempting to extract screenshots from the selected session.")
        AddLanguageEntry("ExtractSuccess", "All screenshots were extracted successfully from the selected session.")
        AddLanguageEntry("NoScreenshots", "There were no screenshots found in the selected session.")
        AddLanguageEntry("ExtractFolderExists", "The folder you have selected to extract to already exists.")
        AddLanguageEntry("ErrorExtractAll", "There was an error extracting one or more of the screenshots. Some screenshots may not have been saved.")


    End Sub

    ''' <summary>
    ''' Registers the session-viewer texts: answer editing, keyword and numeric grading labels, and
    ''' question-type headers.
    ''' </summary>
    Public Sub SessionViewerLanguage()
        AddLanguageEntry("MsgMustHaveAns", "The question must contain at least one answer choice.")
        AddLanguageEntry("MsgNoRemoveAnswers", "Cannot remove answer choices that contain responses")
        AddLanguageEntry("MsgNoRemoveParts", "Cannot remove participants that have responded to the current session.")


        AddLanguageEntry("SessionViewer", "Session Viewer")
        ' As with "TotalPointsColon", the colon and trailing space let a percentage be appended
        ' directly.
        AddLanguageEntry("PercOverall", "% Overall: ", "This is saying overall percentage correct. Keep the colon for separation & make sure to retain the space")
        'Tooltip for the Keywords
        AddLanguageEntry("FIBLabel", "Acceptable word(s) to receive credit for the question. Multiple words can be entered by seperating them with a semicolon. Please note that keywords are not case sensitive.")
        'Tooltip for the answer value for keywords
        AddLanguageEntry("AnswerValLabel", "Used to grade responses that match one of the keywords. Possible values are ""No Value"", ""Correct"" or a number from -10,000 to 10,000.")
        'Label next to the answer value for keywords
        AddLanguageEntry("KeywordAnsVal", "Keyword Answer Value")
        'Default text for the added answers when the user clicks the blank answer button in the question grid for the Q&A.
        AddLanguageEntry("AddedAnswer", "Answer {0}")
        'Tooltip for BtnAddAns -- Session Viewer -- Slide Show Viewer
        AddLanguageEntry("AddAnsChoice", "Add Answer Choice", "Tooltip for the ""+"" button to add an answer choice.")
        'Default Text for a Blank New Answer
        AddLanguageEntry("EnterAnsText", "Enter answer text...")
        'Prompt when removing field from partlist in slide
        AddLanguageEntry("RemoveFieldPrompt", "Remove field ""{1}""?", "{1} will be replaced with a participant list field name")
        'Message displayed when trying to show participants in session with an anonymous participant list.
        AddLanguageEntry("CantShowParticipants", "Cannot show participants when the participant list is set to ""Anonymous""")
        'Label next to the point value for letting the user know what numbers will lead to a correct response.
        AddLanguageEntry("CorrectValue", "Correct Value")
        'Label next to the point value for letting the user know what numbers will lead to an incorrect response.
        AddLanguageEntry("IncorrectValue", "Incorrect Value")
        'Label next to the acceptable numeric value for numeric response.
        AddLanguageEntry("AcceptableValue", "Acceptable Value")
        'Tooltip for AcceptableValueLabel
        AddLanguageEntry("AcceptableValueDesc", "Acceptable numeric value to receive credit for the question. There can only be one acceptable numeric value. The acceptable value must fall within the acceptable range (if there is one).")
        'Label next to the acceptable range for numeric response.
        AddLanguageEntry("AcceptableRange", "Acceptable Range")
        'Tooltip for AcceptableRangeLabel
        AddLanguageEntry("AcceptableRangeDesc", "Responses that fall within the minimum and maximum value will receive credit for the question. If a range is not desired, leave the minimum and maximum values blank.")
        'Text plunked in the minimum value text box to let the user know that this field is to be filled in by them.
        AddLanguageEntry("MinimumValue", "Minimum Value")
        'Label next to the point value for numeric response.
        AddLanguageEntry("NumRespAnsVal", "Numeric Response Answer Value")
        'Tooltip for NumRespAnsValLabel
        AddLanguageEntry("NumRespAnsValDesc", "Used to grade responses that either match the acceptable numeric value or fall within the range of acceptable numeric values. Possible values are ""No Value"", ""Correct"", or a number from -10,000 to 10,000.")
        'Session Viewer Question Type Headers
        AddLanguageEntry("SingleRespQues", "Single Response Question")
        ' DISPLAYTEXT("MultipleRespQues", "3") returns "Multiple Response Question (3 responses
        ' allowed)".
        AddLanguageEntry("MultipleRespQues", "Multiple Response Question ({1} responses allowed)", "{1} is the number of responses allowed.")
        AddLanguageEntry("FIBQues", "Fill in the Blank Question")
        AddLanguageEntry("NumRespQues", "Numeric Response Question")
        AddLanguageEntry("MatchingQues", "Matching Question")
        AddLanguageEntry("EssayQues", "Essay Question")
        AddLanguageEntry("M2MQues", "Moment to Moment Question")
        AddLanguageEntry("UnknownQues", "Unknown Question Type")
        'Keyboard Prompt
        AddLanguageEntry("AltF4Warning", "{0} is the Windows default shortcut to closing the current window. {1} may not be set as the Start/Stop Polling shortcut.", "0 and 1 are Alt+F4 keyboard keys")
        'Feedback
        AddLanguageEntry("EnterID", "Please Enter the Device ID to add")
        AddLanguageEntry("IDExists", "Device ID already exists")
        ' -- Add --'
        AddLanguageEntry("NoQuestionSelected", "No Question selected")

    End Sub

    ''' <summary>
    ''' Registers the shortcut-key names and messages. The "Plus" entry holds the separator on its
    ''' own, while "CtrlPlus", "AltPlus" and "ShiftPlus" hold ready-joined prefixes, so the callers
    ''' that build a key combination determine which of these is shown.
    ''' </summary>
    Public Sub SettingsLanguage()
        '--Settings --Shortcut Keys
        AddLanguageEntry("Ctrl", "Ctrl", "Used to identify the Ctrl key on the keyboard")
        AddLanguageEntry("Alt", "Alt", "Used to identify the Alt key on the keyboard")
        AddLanguageEntry("Shift", "Shift", "Used to identify the Shift key on the keyboard")
        ' A single "+" as the joining character; translations can replace it like any other entry.
        AddLanguageEntry("Plus", "+", "Used as a concatenation separator between Ctrl+Shift+Alt+F2 or any combination")
        AddLanguageEntry("CtrlPlus", "Ctrl+", "Used to combine the ""Ctrl"" entry and the ""Plus"" entry for ""Ctrl+""")
        AddLanguageEntry("AltPlus", "Alt+", "Used to combine the ""Alt"" entry and the ""Plus"" entry for ""Ctrl+""")
        AddLanguageEntry("ShiftPlus", "Shift+", "Used to combine the ""Shift"" entry and the ""Plus"" entry for the ""Shift+""")
        AddLanguageEntry("Shortcut", "Shortcut", "Dialog title")
        AddLanguageEntry("CtrlKey", "Ctrl Key", "Label used for checkbox which is used to identify the Ctrl key on the keyboard")
        AddLanguageEntry("AltKey", "Alt Key", "Label used for checkbox which is used to identify the Ctrl key on the keyboard")
        AddLanguageEntry("ShiftKey", "Shift Key", "Label used for checkbox which is used to identify the Ctrl key on the keyboard")
        AddLanguageEntry("KeyboardCombo", "Press a shortcut combination.", "Message to the user to enter a combination of Ctrl, Alt, Shift and/or any other key")
        AddLanguageEntry("CantSaveSettings", "{1} was unable to write to the designated settings file and/or folder. Settings can be modified, but will not be saved for future use.", "{1} is the name of a product.")
        AddLanguageEntry("ShortcutInUse", "Could not bind the shortcut because that key combination is already used for another shortcut.")
        ' {0} is not replaced by DISPLAYTEXT, so the caller inserts the key combination, such as
        ' Alt+F4, itself.
        AddLanguageEntry("InvalidShortcut", "{0} is an invalid shortcut. Please try a different shortcut.", "{0} is a keyboard combination, such as Alt+F4")


    End Sub

    ''' <summary>
    ''' Registers the standards texts. Every key carries the "Standards-" prefix, so entries whose
    ''' text matches one elsewhere, such as "Standards-MsgInvalidChars" and "plwiz-MsgInvalidChars",
    ''' stay separate keys.
    ''' </summary>
    Public Sub StandardsLanguage()
        'Standards strings
        AddLanguageEntry("Standards-AddCat", "Add Category")
        AddLanguageEntry("Standards-mnuNew", "New")
        AddLanguageEntry("Standards-mnuCategory", "Category")
        AddLanguageEntry("Standards-mnuCategory-Colon", "Category:")
        AddLanguageEntry("Standards-mnuStandard", "Standard")
        AddLanguageEntry("Standards-mnuStandard-Colon", "Standard:")
        AddLanguageEntry("Standards-mnuEditField", "Edit Field")
        AddLanguageEntry("Standards-CurSel", "Current Selection")
        AddLanguageEntry("Standards-StandCurSel", "Standards for Current Selection")
        AddLanguageEntry("Standards-Load", "Load")
        AddLanguageEntry("Standards-ClearAll", "Clear All")
        AddLanguageEntry("Standards-AddStand", "Add Standard")
        AddLanguageEntry("Standards-AddSelStand", "Add the selected standard")
        AddLanguageEntry("Standards-RemoveSelStand", "Remove the selected standard")
        'frmStandInfo
        AddLanguageEntry("Standards-CurStandList", "Current Standards List:")
        AddLanguageEntry("Standards-Standards", "Standards")
        AddLanguageEntry("Standards-Slide", "Slide")
        'frmStandInfo
        'frmStandards
        AddLanguageEntry("Standards-msgOpenSess", "You must have a session loaded to add standards.")
        AddLanguageEntry("Standards-msgOpenQuesList", "You must have a question list loaded to add standards.")
        AddLanguageEntry("Standards-MsgInvalidChars", "A filename cannot contain any of the following characters:")
        AddLanguageEntry("Standards-MsgFileBlank", "A filename cannot be blank.")
        AddLanguageEntry("Standards-FileTrunc", "The filename specified is too long.  The name will be truncated before the file is saved.")
        AddLanguageEntry("Standards-MsgSelCat", "You must select a category before you can perform this action.")
        AddLanguageEntry("Standards-MsgCannotAddStand", "You cannot add to a standard.")
        AddLanguageEntry("Standards-InputNewCat", "Enter the text for the new category:")
        AddLanguageEntry("Standards-InputNewStand", "Enter the text for the new standard:")
        AddLanguageEntry("Standards-MsgStandNameExists", "Name already exists in tree; please select a different standard name.")
        ' The text starts in lowercase mid-sentence, so the caller puts a list name in front of
        ' it.
        AddLanguageEntry("Standards-MsgModified", "has been modified, would you like to save it?")
        ' This is only the confirmation wording; the deletion of categories and standards it
        ' describes is done elsewhere.
        AddLanguageEntry("Standards-MsgDelCategory", "Deleting a category will delete all catagories and standards below it. Are you sure you want to continue?")
        AddLanguageEntry("Standards-InputNewStandList", "Enter a name for the new standards list:")
        AddLanguageEntry("Standards-NewList", "New Standards List")
        AddLanguageEntry("Standards-MsgFileExists", "File name already exists; continuing will overwrite the existing standards file. Are you sure you want to continue?")
        AddLanguageEntry("Standards-InputEntNewCat", "Enter the new text for the category you selected:")
        AddLanguageEntry("Standards-InputEntNewStand", "Enter the new text for the standard you selected:")
        AddLanguageEntry("Standards-MsgClearStand", "This will clear all standards from each question. Are you sure you want to continue?")
        AddLanguageEntry("Standards-MsgCatNameExists", "Name already exists in tree, please select a different category name.")
        AddLanguageEntry("Standards-MsgContinueDel", "Continuing will permanently delete the selected Standards List. Are you sure you want to continue?")
        AddLanguageEntry("Standards-MsgNeedListToDel", "You must have at least one list to delete.")
        AddLanguageEntry("Standards-OpenListTitle", "Open a DraleZa AnyWhere Import Document")
        AddLanguageEntry("Standards-OpenListFilter", "Standards Lists")
        'frmStandards
        'ucQuesStand
        AddLanguageEntry("Standards-BuiltIn", "Built-in Standards List")
        AddLanguageEntry("Standards-Custom", "Custom Standards Lists")
        'Custom "Select" Label, not in .xml file, but placed here for future resource
        AddLanguageEntry("Standards-SelectState", "Select a state or country...")
        AddLanguageEntry("Standards-SelectSubject", "Select a subject...")
        AddLanguageEntry("Standards-SelectGrade", "Select a grade...")
        AddLanguageEntry("Standards-SetDefault", "Set as Default")
        AddLanguageEntry("Standards-SelectTopic", "Select a topic...")
        AddLanguageEntry("Standards-SelStateOnly", "Select a state...")
        AddLanguageEntry("Standards-SelectType", "Select a type...")
        AddLanguageEntry("Standards-SelectGradeLevel", "Select a grade level...")
        AddLanguageEntry("Standards-BuildSlides", "Build Slides")
        AddLanguageEntry("Standards-AddSelQues", "Add the selected question")
        AddLanguageEntry("Standards-AddAllQues", "Add All Questions in View")
        AddLanguageEntry("Standards-RemQues", "Remove Question")
        AddLanguageEntry("Standards-RemAllQues", "Remove All Questions")
        AddLanguageEntry("Standards-NoStandards", "Session does not contain standards.")
        'ucQuesStand
        'ssStandards
        AddLanguageEntry("Standards-DeselectAll", "Deselect All")
        AddLanguageEntry("Standards-StandardsSelection", "Standards Selection")
        ' This entry ends the standards group and the list of built-in texts.
        AddLanguageEntry("Standards-DownloadFail", "Unable to connect to standards sever.  Please check internet connection")
        'ssStandards

    End Sub

End Class
End Namespace
