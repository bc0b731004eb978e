Imports System
Imports System.Text
Imports System.IO
Imports System.Xml

Public Class Form1

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Me.Visible = False

            Dim commonAppDataPath As String
            Dim appDataPath As String
            Dim Programpath As String
            Dim ProgramHelppath As String
            Dim ProgramChmpath As String
            Dim commandLineArgs() As String
            Dim chmFile As String = ""

            Dim userName As String = ""
            Dim LangType As Integer
            Dim FoundType As String = ""
            Dim optDefault As String = ""
            Dim chmToDisplay As String

            commonAppDataPath = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + _
                                "\AlvaTra\DraleZa Anywhere"
            appDataPath = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + _
                          "\AlvaTra\DraleZa Anywhere"
            Programpath = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) + _
                          "\AlvaTra\DraleZa Anywhere 2008\"
            ProgramHelppath = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) + _
                              "\AlvaTra\DraleZa Anywhere 2008\TPAWHelp\"
            ProgramChmpath = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) + _
                             "\AlvaTra\DraleZa Anywhere 2008\TPAW.chm"

            commandLineArgs = System.Environment.GetCommandLineArgs()
            ' GetCommandLineArgs puts the program path at index 0, so 4 means exactly three
            ' arguments: language code, user name and settings folder. A non-numeric code makes
            ' CInt throw, and the outer Catch closes the form.
            If commandLineArgs.Length = 4 Then
                'check the type of chm to load
                LangType = CInt(commandLineArgs(1))
                userName = commandLineArgs(2)
                optDefault = commandLineArgs(3)
                ' Every double quote is stripped from the folder before "\settings.xml" is added,
                ' so "C:\S" becomes C:\S\settings.xml.
                optDefault = Replace(optDefault, """", "")       ' Select the CHM to load based on the code passed in

                optDefault = optDefault & "\settings.xml"

                userName = System.Environment.UserName

                ' Only codes 1 to 10 go on. Any other code closes the form without copying help or
                ' writing settings.
                Select Case LangType
                    Case 1 ' English - "en"
                        chmFile = "TPAW_en.chm"
                    Case 2 ' Dutch - "nl" 
                        chmFile = "TPAW_nl.chm"
                    Case 3 ' French - "fr" 
                        chmFile = "TPAW_fr.chm"
                    Case 4 ' Japanese - "jp" 
                        chmFile = "TPAW_jp.chm"
                    Case 5 ' Korean - "kr" 
                        chmFile = "TPAW_kr.chm"
                    Case 6 ' Portuguese - "pt" (Brazilian) 
                        chmFile = "TPAW_pt.chm"
                    Case 7 ' Spanish - "es" 
                        chmFile = "TPAW_es.chm"
                    Case 8 ' Czech - "cz" 
                        chmFile = "TPAW_cz.chm"
                    Case 9 ' German - "ge" 
                        chmFile = "TPAW_ge.chm"
                    Case 10 ' Russian - "ru" 
                        chmFile = "TPAW_ru.chm"
                    Case Else
                        Me.Close()
                        Exit Sub
                End Select

                ' For example, code 3 copies TPAW_fr.chm from TPAWHelp over TPAW.chm.
                ProgramHelppath = ProgramHelppath & chmFile ' Name of the CHM depends on the language

                Try ' the new CHM is in ProgramHelppath, but it should be called TPAW.chm.  If this move fails, then it's installing anyway. We're done.
                    'Copy the correct chm file from the help (name in the help folder has the format TPAW_??.chm) to TPAW.chm 
                    Dim tempChmpath As String = ProgramChmpath & ".tmp"
                    ' A failed copy is ignored, so settings are still written.
                    File.Copy(ProgramHelppath, tempChmpath, True)   ' (by default replaces file if it exists)
                    If File.Exists(ProgramChmpath) Then File.Delete(ProgramChmpath)
                    File.Move(tempChmpath, ProgramChmpath)
                Catch ex As Exception
                    'no file to copy!
                End Try

                'Add information to file
                Dim MyXmlDoc = New XmlDocument
                ' With no resolver, external DTDs and entities are not fetched while loading.
                MyXmlDoc.XmlResolver = Nothing
                Dim MyXmlElm As XmlElement
                Dim MyXmlRoot As XmlElement
                If File.Exists(optDefault) = True Then
                    MyXmlDoc.Load(optDefault)
                    MyXmlRoot = MyXmlDoc.DocumentElement
                    If Not MyXmlRoot Is Nothing Then
                        MyXmlElm = MyXmlRoot.Item("language")
                        If MyXmlElm Is Nothing Then MyXmlElm = MyXmlDoc.CreateElement("language")
                        ' The numeric code is stored, for example "3", not the two-letter suffix.
                        MyXmlElm.InnerText = LangType.ToString
                        ' AppendChild moves an existing language element to the end of the root
                        ' rather than duplicating it.
                        MyXmlRoot.AppendChild(MyXmlElm)
                    End If
                Else ' file doesn't already exist
                    MyXmlDoc.PreserveWhitespace = True
                    MyXmlRoot = MyXmlDoc.CreateElement("settings")
                    MyXmlDoc.AppendChild(MyXmlRoot)

                    MyXmlElm = MyXmlDoc.CreateElement("language")
                    MyXmlElm.InnerText = LangType.ToString
                    MyXmlRoot.AppendChild(MyXmlElm)
                End If

                Try
                    ' A failed write is ignored; the helper still closes normally.
                    Dim tw As New XmlTextWriter(optDefault, System.Text.Encoding.UTF8)
                    tw.Formatting = Formatting.Indented
                    tw.IndentChar = " "c
                    MyXmlDoc.Save(tw)
                    tw.WriteEndDocument()
                    tw.Flush()
                    tw.Close()
                Catch ex As Exception
                    'Can't create the language settings file - no problem.
                End Try


            Else
                Me.Close()
                Exit Sub
            End If

            ' Closing the main form ends the application, which never waits for input.
            Me.Close()
        Catch ex As Exception
            Me.Close()
        End Try

    End Sub

End Class
