' Runs the main form's lifecycle: Load sets the layout scale, resolves folders through SetPaths,
' reads display preferences from the current user's registry key into shared globals and enables
' timStart. Start loads activities, products, styles and templates, then resets to an empty
' project. NewProject gates every reset and every close behind a save prompt. FormClosing writes
' the preferences back, FormClosed deletes temp files and disposes the form, and Disposed releases
' the helper forms and drawing objects. SetupHelp builds the help tree and index from a
' tab-separated index file, and tab selection decides which picture box later drawing targets.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Partial Public Class frmDravolor
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Each helper form and drawing object is disposed only if it was assigned. The Graphics made
	''' from bDefault in Load is disposed before the bitmap it draws on. DisposeDravolor runs last.
	''' </summary>
	Private Sub frmDRAVOLOR_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
		If Not fHelp Is Nothing Then
			fHelp.Dispose()
		End If
		If Not fBatch Is Nothing Then
			fBatch.Dispose()
		End If
		If Not fMsg Is Nothing Then
			fMsg.Dispose()
		End If
		If Not gDefault Is Nothing Then
			gDefault.Dispose()
		End If
		If Not bDefault Is Nothing Then
			bDefault.Dispose()
		End If
		
		DisposeDravolor()
	End Sub
	
	Private Sub frmDRAVOLOR_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
		' pathTemp by now ends in the application's own subfolder, set by SetPaths. Only files
		' directly in that folder are removed: those with the settings extension and those ending
		' in .tcl.
		If OnExitDeleteTemp Then
			Dim files() As String = IO.Directory.GetFiles(pathTemp, "*" & ExtFileName(eFileType.Settings))
			Dim i As Integer
			For i = 0 To files.GetUpperBound(0)
				IO.File.Delete(files(i))
			Next i
			
			files = IO.Directory.GetFiles(pathTemp, "*.tcl")
			For i = 0 To files.GetUpperBound(0)
				IO.File.Delete(files(i))
			Next i
		End If
		' Disposing here raises the Disposed handler above, which releases the helper forms and
		' bitmaps.
		Me.Dispose()
	End Sub
	
	Private Sub frmDravolor_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
		' These value names must match the ones read in frmDravolor_Load. They are written before
		' the save prompt, so they persist even if the close is then cancelled.
		Using key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey)
			key.SetValue("ShowFFTincIRR", ShowIncIRR)
			key.SetValue("ShowReinvestIRR", ShowReinvestIRR)
			key.SetValue("ShowEarlyStandReplacementIRR", ShowEarlyStandReplacementIRR)
			key.SetValue("ShowCalendarYearNew", ShowCalendarYear)
		End Using
		
		' NewProject returns False only when the user picks Cancel in its save prompt, and that
		' cancels the close. Yes saves first and No discards, and both let the form close. With no
		' pending changes it returns True without prompting.
		e.Cancel = Not NewProject
	End Sub
	
	
	''' <summary>
	''' rgmID must be a valid index into both cmbRegime.Items and cRGM. Moving SelectedIndex to -1
	''' and back makes the index change twice, so selection handlers fire for the replaced item.
	''' Setting it only to the same index would raise no change.
	''' </summary>
	Private Sub UpdateRegime(ByVal rgmID As Integer)
		cmbRegime.SelectedIndex = -1
		cmbRegime.Items.Item(rgmID) = New clsListItem(cRGM(rgmID).Filename, rgmID.ToString("0"))
		cmbRegime.SelectedIndex = rgmID
	End Sub
	
	Private Sub SetScale(ByVal Scl As Double)
		' Both values come from Panel1MinSize, so Load must set it first. For example, 131 gives
		' FontScale 1, so Scl 10 gives formScale 10 and rectHelp becomes (30, 27, 16, 16). A value
		' of 262 gives FontScale 2, formScale 5 and rectHelp (60, 54, 32, 32).
		FontScale = (sptMain.Panel1MinSize) / CDbl(131)
		formScale = CInt(Scl / FontScale)
		
		' These use integer division by formScale, so formScale must round to at least 1. A
		' Panel1MinSize so large that Scl / FontScale falls below 0.5 makes CInt return 0, and the
		' \ throws.
		rectHelp = New Rectangle(300 \ formScale, 270 \ formScale, 160 \ formScale, 160 \ formScale)
		rectFormula = New Rectangle(500 \ formScale, 270 \ formScale, 160 \ formScale, 160 \ formScale)
		rectExpand = New Rectangle(500 \ formScale, 0 \ formScale, 5000 \ formScale, 200 \ formScale)
		rectChkBox = New Rectangle(250 \ formScale, 50 \ formScale, 140 \ formScale, 140 \ formScale)
		rectMore = New Rectangle(50 \ formScale, 50 \ formScale, 140 \ formScale, 140 \ formScale)
		
	End Sub
	
	Friend Sub UpdateTitle()
		' The title bar shows only the application name while the project is unnamed. Otherwise it
		' shows "<project file> - <name>".
		If ProjectFilename = "" Then
			Me.Text = AppNameFile
		Else
			Me.Text = ProjectFilename & " - " & AppNameFile
		End If
	End Sub
	
	Private Sub frmDravolor_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		' The left panel's minimum size is the bottom edge of cmdCompare plus a margin equal to
		' cmbRegime's top offset. SetScale derives every hit rectangle from this value, so it must
		' come before the call below.
		sptMain.Panel1MinSize = cmdCompare.Top + cmdCompare.Height + cmbRegime.Top
		
		Call SetScale(10)
		
        glbTitle = My.Application.Info.Title
        Me.Text = glbTitle
        Call UpdateMenus(ePage.Project)
		
		pnlForm.Dock = DockStyle.Fill
		
		lblStat = lblStatus
		
		MainHandle = Me.Handle
		' SetPaths must run before anything that uses pathProg, pathTemp or pathUser. If it fails
		' or closes the form, the later steps in Load still run.
		Call SetPaths()
		
		gPanel = Graphics.FromHwnd(pnlForm.Handle)
		' This is a fixed 1000 by 1000 off-screen bitmap with its own Graphics. Both are released
		' in the Disposed handler.
		bDefault = New Bitmap(1000, 1000)
		gDefault = Graphics.FromImage(bDefault)
		
		Using key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey)
			' The values are written as Booleans, so the registry holds "True" or "False". Option
			' Compare Text makes = ignore case, so "True" matches "TRUE". A missing value falls
			' back to "FALSE", which leaves the option off.
			ShowCalendarYear = CBool(key.GetValue("ShowCalendarYearNew", "FALSE").ToString = "TRUE")
		
			ShowIncIRR = key.GetValue("ShowFFTincIRR", "FALSE").ToString = "TRUE"
			ShowReinvestIRR = key.GetValue("ShowReinvestIRR", "FALSE").ToString = "TRUE"
			ShowEarlyStandReplacementIRR = key.GetValue("ShowEarlyStandReplacementIRR", "FALSE").ToString = "TRUE"
		End Using
        mnuShowIncIRR.Checked = ShowIncIRR
        mnuShowReinvestmentIRR.Checked = ShowReinvestIRR
        mnuShowEarlyStandReplacement.Checked = ShowEarlyStandReplacementIRR
		mnuShowCalendarYear.Checked = ShowCalendarYear
        timStart.Enabled = True
        ' Mono lays the menu and the toolbar out in two rows but sizes the panel for one, and leaves
        ' the buttons after Print where a first layout put them, over the others.
        ToolStripContainer1.TopToolStripPanel.MinimumSize = New Size(0, mnuMain.Height + tooMain.Height)
        tooMain.PerformLayout()
		
	End Sub
	
	Private Sub SetPaths()
		' curstep names the step in progress, so the Catch message can say which step failed.
		Dim curstep As String = ""
		Try
			'return a string representing the location of the special directory.
			curstep = "Temp Path"
			pathTemp = My.Computer.FileSystem.SpecialDirectories.Temp
			
			curstep = "User Path"
			' The value "UserPathNew" holds the user's folder if one was chosen earlier. When it
			' is empty, a folder named AppNameFile under My Documents is used, and Create marks a
			' first run, which copies the samples below.
			pathUser = My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).GetValue("UserPathNew", "").ToString
			Dim Create As Boolean = False
			If pathUser = "" Then
				pathUser = My.Computer.FileSystem.SpecialDirectories.MyDocuments
				
				If pathUser.EndsWith("\") = False Then
					pathUser &= "\"
				End If
				
				pathUser &= AppNameFile
				Create = True
			End If
			
			If pathUser.EndsWith("\") = False Then
				pathUser &= "\"
			End If
			
			If Not IO.Directory.Exists(pathUser) Then
				
				curstep = "Creating User Folder: " & pathUser
				AddMsg("Creating User Folder: " & pathUser, eMsgTyp.info)
				My.Computer.FileSystem.CreateDirectory(pathUser)
				AddMsg("User Folder created: " & pathUser, eMsgTyp.info)
			End If
			
			' This is called even when the path came from the registry.
			SaveUserPath()
			
			
			curstep = "Setting Paths"
			pathProg = Application.StartupPath
			' pathRoot is the parent of the program folder, and the trailing backslash must be
			' added after this line. For example, "C:\Prog\Bin" gives pathRoot "C:\Prog\" and
			' pathTIPSY "C:\Prog\TIPSY\". With the slash added first, LastIndexOfAny would find
			' it, and pathRoot would equal the program folder.
			pathRoot = pathProg.Substring(0, pathProg.LastIndexOfAny({"\"c, "/"c}))
        pathPlotsyTemp = My.Computer.FileSystem.SpecialDirectories.Temp

        If Not pathPlotsyTemp.EndsWith("\") Then pathPlotsyTemp = pathPlotsyTemp & "\"
        If Not pathProg.EndsWith("\") Then pathProg = pathProg & "\"
        If Not pathTemp.EndsWith("\") Then pathTemp = pathTemp & "\"
        If Not pathRoot.EndsWith("\") Then pathRoot = pathRoot & "\"

        If Create Then
            ' Each file directly in the program's samples folder is copied into the user folder
            ' under the same name. Files already there are kept and logged. If the samples folder
            ' is missing, GetFiles throws, and the Catch reports the "Adding Samples" step.
            Dim pathSamples As String = pathProg & "samples\"

            curstep = "Adding Samples: " & pathUser
            AddMsg("Adding Samples: " & pathUser, eMsgTyp.info)

            For Each FileName As String In IO.Directory.GetFiles(pathSamples)
                If IO.File.Exists(pathUser & FileName.Substring(pathSamples.Length)) Then
                    AddMsg("File already exists: " & FileName.Substring(pathSamples.Length), eMsgTyp.info)
                Else
                    IO.File.Copy(FileName, pathUser & FileName.Substring(pathSamples.Length), True)
                    AddMsg("Copy: " & FileName.Substring(pathSamples.Length), eMsgTyp.info)
                End If
            Next
        End If
        pathTIPSY = pathRoot & "TIPSY\"
        ' Spelt as Plotsy spells its temp folder, so both meet where names keep their case.
        pathPlotsyTemp &= "Plotsy\"
        ' Temp files go in a private subfolder of the system temp folder. The load-time and
        ' exit-time deletions touch only that subfolder.
        pathTemp &= AppNameFile & "\"

        If Not IO.Directory.Exists(pathTemp) Then
            AddMsg("Creating Dravolor Temp Folder: " & pathTemp, eMsgTyp.info)
            curstep = "Creating Dravolor Temp Folder: " & pathTemp
            My.Computer.FileSystem.CreateDirectory(pathTemp)
        End If

        ' Close does not leave this Sub, so it returns here instead of running the remaining steps.
        If Not IO.Directory.Exists(pathTemp) Then
            MessageBox.Show("Temp path wasn't created: " & pathTemp)
            Me.Close()
            Exit Sub
        End If

        If OnLoadDeleteTemp Then
            curstep = "OnLoadDeleteTemp - '" & pathTemp & "'"
            ' Only files last written more than 30 seconds before this moment are deleted. For
            ' example, at 10:00:30 the cutoff is 10:00:00, so a file written at 09:59:59 is
            ' removed and one written at 10:00:10 is kept.
            Dim d As DateTime = DateAdd(DateInterval.Second, -30, Now)
            Dim files() As String = IO.Directory.GetFiles(pathTemp, "*.*")
            Dim i As Integer
            For i = 0 To files.GetUpperBound(0)
                If DateTime.Compare(IO.File.GetLastWriteTime(files(i)), d) < 0 Then
                    IO.File.Delete(files(i))
                End If
            Next
        End If

        If Not IO.Directory.Exists(pathPlotsyTemp) Then
            AddMsg("Creating Plotsy Temp Folder: " & pathPlotsyTemp, eMsgTyp.info)
            curstep = "Creating Plotsy Temp Folder: " & pathPlotsyTemp
            My.Computer.FileSystem.CreateDirectory(pathPlotsyTemp)
        End If

        ' These help file paths are only built here. Whether the files exist is not checked.
        chmDravolor = pathProg & "Dravolor.chm"
        chmTIPSY = pathTIPSY & "TIPSY45.chm"


        Catch ex As Exception
            ' Any exception skips the remaining steps, so paths not yet assigned keep their
            ' earlier values. The message box shows the failing step from curstep.
            AddMsg(ex.Message, eMsgTyp.err)
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & curstep, "SetPaths")
        End Try

    End Sub

    Private Sub LoadActivities()
        'Search Order
        '   1) User specified path to activities file
        '   2) App Path activites file
        '   3) Forbidden: Dravolor Root Path, incase it inadvertently loads and old copy of TIPSY
        'That second entry will load the old version of Dravolor activities

        sCurrentActivitiesFile = My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).GetValue("Activities", "").ToString

        pathActivities = pathProg 'sets the default path for the activites file

        ' The registry value may be a bare file name or a full path. A full path is split at its
        ' last slash. For example, "D:\data\acts.ez" gives pathActivities "D:\data\" and the name
        ' "acts.ez". A bare name is looked up in pathProg.
        If sCurrentActivitiesFile = "" Then
            sCurrentActivitiesFile = sDefaultActivitesFile
        Else
            'load the path, strip it from the filename
            If sCurrentActivitiesFile.IndexOfAny({"\"c, "/"c}) <> -1 Then
                Dim i As Integer = sCurrentActivitiesFile.LastIndexOfAny({"\"c, "/"c})
                pathActivities = sCurrentActivitiesFile.Substring(0, i + 1)
                sCurrentActivitiesFile = sCurrentActivitiesFile.Substring(i + 1)
            End If
        End If

        ' A missing file always falls back to the default file in pathProg. OK only decides
        ' whether the registry entry is cleared as well. Cancel keeps it, so the same prompt
        ' appears on the next start.
        If Not IO.File.Exists(pathActivities & sCurrentActivitiesFile) Then
            'eg. File's missing...
            'Null the Registry path
            If MessageBox.Show("The specifed activites file was not found, press OK to remove the specified path.  The default activites file will be loaded.", "Activites file not found", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.OK Then
                My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).SetValue("Activities", "")
            End If
            'Set the activities file to default
            pathActivities = pathProg
            sCurrentActivitiesFile = sDefaultActivitesFile
        End If

        ' Only the file name is compared, ignoring case. A file with the default name in another
        ' folder raises no warning.
        If String.Compare(sCurrentActivitiesFile, sDefaultActivitesFile, True) <> 0 Then
            If MessageBox.Show("Warning - Dravolor is not using the Official Activities file." & vbNewLine & vbNewLine & _
                               "'Yes' will reset the program to use the Official Activities file" & vbNewLine & vbNewLine & _
                               "'No' will continue using the User Specified Activities file", "Warning User Specified Activites file", _
                                MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                My.Computer.Registry.CurrentUser.CreateSubKey(DravolorCurUserKey).SetValue("Activities", "")
                pathActivities = pathProg
                sCurrentActivitiesFile = sDefaultActivitesFile
            End If
        End If

        ' The activities file loads from pathActivities, which is pathProg unless a user-specified
        ' file with a folder is still in use.
        LoadZIP(sCurrentActivitiesFile, pathActivities)

	End Sub
	
	Private Sub Start()
		' This order matters: activities need pathProg from SetPaths, and the colour lookups below
		' need the style file loaded by LoadNonForm and SetupStyles.
		Call SetupError()
		Call LoadActivities()
		
		HelpPath = pathProg & "Help\"
		ImagePath = pathProg & "Images\"
		
		ActivityTemplatePath = pathProg & "Activities\"
		
		Call LoadProducts(ActivityTemplatePath & "Products.txt")
		Call LoadNonForm(pathProg & "Style.txt", cTable)
		Call SetupStyles()
		
		' Every page's background and txtHeader's colours come from the style table, so changing
		' ScreenColour or Normal in the style file recolours them.
		Dim tmp As System.Drawing.Color = cColor(GetColorID("ScreenColour")).C
		
		tabBenefits.BackColor = tmp
		tabCompare.BackColor = tmp
		tabCost.BackColor = tmp
		tabRegime.BackColor = tmp
        tabReport.BackColor = tmp
        tabResults.BackColor = tmp
        tabSensitivity.BackColor = tmp

        txtHeader.ForeColor = cColor(GetColorID("Normal")).C
        txtHeader.BackColor = cColor(GetColorID("ScreenColour")).C
		
        LoadActivityTemplates("Activities.txt", ActivityTemplatePath)
		ReDim cFilesZIP(-1)
		
		Call compareSetupRows()
		Call setupColHeaders3(Nothing)
		
		' This clears any project state before the command line runs, so a project named there
		' loads into an empty project. The return value is ignored here.
		Call NewProject()
		Call PopulateControls()
		Call DrawActivities()
		Call ProccessCommandLine()
		Call RefreshDiscountAssumptionsList()
		lblProgramYear.Text = ProgramYear.ToString & "$"
		
	End Sub
	
	Friend Function NewProject() As Boolean
		Dim bCancel As Boolean = False
		' Any pending comparison changes count as a single extra project change. For example,
		' ProjectChanges 0 and CompareChanges 3 give a prompt for 1 change. Each call adds this
		' again, so a cancelled prompt followed by another call raises the count once more.
		If CompareChanges > 0 Then
			ProjectChanges = ProjectChanges + 1
		End If
		
		If ProjectChanges > 0 Then
			Dim output As String = ""
			If ProjectFilename = "" Then
				output = "Save unnamed project before closing?"
			Else
				output = "Save " & ProjectChanges.ToString & " change(s) to project before closing?"
			End If
			Dim rep As DialogResult = MessageBox.Show(output, "Close Project", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
			Select Case rep
				Case Windows.Forms.DialogResult.No
				'do nothing
				Case Windows.Forms.DialogResult.Yes
					' After Yes, the reset below runs once SaveProject returns.
					Call modRegime.SaveProject(False)
				Case Windows.Forms.DialogResult.Cancel
					bCancel = True
			End Select
		End If
		
		
		If bCancel = False Then
			' The reset empties the economics, regime, comparison and discount arrays and the
			' regime list. curDisID is set to 0, unlike the regime and economics IDs, where -1
			' means none.
			tabsMain.SelectedIndex = 0 'ePage.Project
			ReDim cECO(-1)
			ReDim cRGM(-1)
			ReDim cCompare(-1)
			SelCompareID = -1
			ReDim cDIS(-1)
			
			cmbRegime.Items.Clear()
			setupDiscountAssumptions()
			
			curRgmID = -1
			curEcoID = -1
			curDisID = 0 'default
			Call SetCurRegime(curRgmID, True)
			RefreshDiscountAssumptionsList()
			NewProject = True
		Else
			NewProject = False
		End If
	End Function
	
	Friend Sub ProccessCommandLine()
		Dim i As Integer
		' Only the first argument that names an existing file is loaded. Earlier arguments that
		' are not files are logged as warnings, and later ones are ignored.
		For i = 0 To My.Application.CommandLineArgs.Count - 1
			Dim str As String = My.Application.CommandLineArgs.Item(i)
			
			If IO.File.Exists(str) Then
				str = IO.Path.GetFullPath(str)
				' GetFullPath yields backslash-separated paths on Windows, so the last backslash
				' separates the folder. That folder becomes pathUser and is saved.
				Dim j As Integer = str.LastIndexOf("\"c)
				pathUser = str.Substring(0, j + 1)
				Call LoadProject(str)
				AddFileToRecent(str)
				SaveUserPath()
				' This selects the last regime in the list after the project loads.
				cmbRegime.SelectedIndex = cmbRegime.Items.Count - 1
				Exit Sub
			Else
				AddMsg("File not found: " & str, eMsgTyp.warn)
			End If
		Next i
	End Sub
	
	Friend Sub ShowPercent()
		' The bar is reset to 0 before it is shown, so a new run does not start from the last
		' run's value.
		prgPercent.Value = 0
		prgPercent.Visible = True
	End Sub
	
	Friend Sub HidePercent()
		prgPercent.Visible = False
	End Sub
	
	
	Friend Sub SetPercent(ByVal percent As Integer)
		' The percent value must lie within the bar's Minimum and Maximum, or the ProgressBar
		' throws.
		prgPercent.Value = percent
	End Sub
	
	
	
	
	''' <summary>
	''' Each line of Index.txt is tab-separated. "[Title]" starts a book and becomes the parent of
	''' the lines after it. "{ACTIVITIES-code}", "{PRODUCTS}" and "{SPECIES}" expand to generated
	''' entries. Any other line is a topic with an optional file and tab ID. fHelp must already
	''' exist, because the tree and list are filled on it.
	''' </summary>
	Private Sub SetupHelp()
		
		LoadZIP("help.ez", pathProg)
		
		Dim strIndex(-1) As String
		LoadFile(HelpPath & "Index.txt", strIndex)
		
		Dim par As Integer = -1
        ReDim cHelp(-1)
		ShowPercent()
		Dim i As Integer
		For i = 0 To strIndex.GetUpperBound(0)
			' For 5 lines the upper bound is 4, so the bar shows 0, 25, 50, 75 and 100. Math.Max
			' keeps the divisor at least 1 when the index has one line or none.
			SetPercent((i * 100) \ Math.Max(1, strIndex.GetUpperBound(0)))
			Dim strArr() As String = strIndex(i).Trim.Split(vbTab)
			If strArr.GetUpperBound(0) <> -1 Then
				' Lines whose first column is blank are skipped.
				If strArr(0).Trim <> "" Then
					Dim LeadChar As String = strArr(0).Substring(0, 1)
					Select Case LeadChar
						Case "["
                            ReDim Preserve cHelp(cHelp.GetUpperBound(0) + 1)
                            cHelp(cHelp.GetUpperBound(0)) = New clsHelp
							With cHelp(cHelp.GetUpperBound(0))
								' par is set for every book, so the generated entries and topics
								' that follow attach to the most recent book.
								par = cHelp.GetUpperBound(0)
								
								.eHelpType = eHelpType.Book
								' The first and last characters are stripped, so "[Intro]" becomes
								' "Intro".
								.Title = strArr(0).Substring(1, strArr(0).Length - 2)
								If strArr.GetUpperBound(0) > 0 Then 'Form ID through a file
									.File = strArr(1).Trim
									.FormID = -2
									.ParentID = -1
								End If
							End With
						Case "{"
							'ie. this is an internal group - at the book level
							If strArr(0).StartsWith("{ACTIVITIES-") Then
								Dim j As Integer
                                For j = 0 To cActTemp.GetUpperBound(0)
                                    'ok got it - this activity is universal and accessable at the 1st level
                                    If cActTemp(j).DuplicateID < 2 Then
                                        If String.Compare("{ACTIVITIES-" & cActTemp(j).cActSect.Code & "}", strArr(0), True) = 0 Then
                                            ReDim Preserve cHelp(cHelp.GetUpperBound(0) + 1)
                                            cHelp(cHelp.GetUpperBound(0)) = New clsHelp
                                            With cHelp(cHelp.GetUpperBound(0))
                                                .eHelpType = eHelpType.Activity
                                                .Title = cActTemp(j).Text
                                                .FormID = cActTemp(j).FormID
                                                .ParentID = par
                                                .File = cActTemp(j).Filename
                                            End With
                                        End If
                                    End If
                                Next
							Else
								Select Case strArr(0)
									Case "{PRODUCTS}"
										
										Dim j As Integer
										For j = 0 To cProductTypes.GetUpperBound(0)
                                            ReDim Preserve cHelp(cHelp.GetUpperBound(0) + 1)
                                            cHelp(cHelp.GetUpperBound(0)) = New clsHelp
											With cHelp(cHelp.GetUpperBound(0))
												.eHelpType = eHelpType.Product
												.Title = "Products - " & cProductTypes(j).Name
												' FormID holds the product type's index, and that
												' gives product entries a place in the index list
												' below.
												.FormID = j
												.ParentID = par
											End With
										Next j
									Case "{SPECIES}"
                                        ReDim Preserve cHelp(cHelp.GetUpperBound(0) + 1)
                                        cHelp(cHelp.GetUpperBound(0)) = New clsHelp
										With cHelp(cHelp.GetUpperBound(0))
											.eHelpType = eHelpType.Species
											.Title = "Products - Species"
											.ParentID = par
										End With
								End Select
							End If
						Case Else
                            ReDim Preserve cHelp(cHelp.GetUpperBound(0) + 1)
                            cHelp(cHelp.GetUpperBound(0)) = New clsHelp
							With cHelp(cHelp.GetUpperBound(0))
								.eHelpType = eHelpType.Help
								.Title = strArr(0).Trim
								.ParentID = par
								If strArr.GetUpperBound(0) > 0 Then 'FormID through a file
									.File = strArr(1).Trim
									.FormID = -2
									If strArr.GetUpperBound(0) > 1 Then
										If IsNumeric(strArr(2)) Then
											' The third column sets the tab only when it is
											' numeric. Otherwise TabID keeps its default.
											Dim tabID As Integer = Convert.ToInt32(strArr(2))
											.TabID = tabID
										End If
									End If
								End If
							End With
					End Select
				End If
			End If
		Next i
		
		For i = 0 To cHelp.GetUpperBound(0)
			' Only two levels are built. Entries with ParentID -1 become roots, and an entry
			' becomes a child only when its parent index is a root. Node keys are zero-padded
			' indexes, so entry 7 gets the key "0007".
			If cHelp(i).ParentID = -1 Then
				cHelp(i).nod = fHelp.tvwContents.Nodes.Add(i.ToString("0000"), cHelp(i).Title, 2, 2)
				
				Dim j As Integer
				For j = 0 To cHelp.GetUpperBound(0)
					If cHelp(j).ParentID = i Then
						cHelp(j).nod = cHelp(i).nod.Nodes.Add(j.ToString("0000"), cHelp(j).Title, 0, 1)
					End If
				Next j
			End If
            ' Only entries with a FormID other than -1, plus species and product entries, go in
            ' the index list.
            If cHelp(i).FormID <> -1 Or cHelp(i).eHelpType = eHelpType.Species Or cHelp(i).eHelpType = eHelpType.Product Then
                fHelp.lstIndex.Items.Add(cHelp(i))

            End If
		Next i
		HidePercent()
	End Sub
	
	Private Sub tab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabCost.Click, tabBenefits.Click
		' A click on the page body of the Costs or Benefits tab selects that page.
		CType(sender, Windows.Forms.TabPage).Select()
	End Sub
	
	Private Sub tabsMain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabsMain.Click
		tabsMain.SelectedTab.Select()
	End Sub
	
	Private Sub tabsMain_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles tabsMain.Selected
		TabCurrent = tabsMain.SelectedTab
		
		' This chooses the picture box that later drawing targets. The Project and Costs pages,
		' and any unlisted index, leave it as Nothing.
		Select Case e.TabPageIndex
			Case ePage.Project
                PicCurrent = Nothing 'InferForm
            Case ePage.Costs
                'follow up cost
                PicCurrent = Nothing 'costForm
            Case ePage.Benefits
                PicCurrent = picBenefits
            Case ePage.Report
                PicCurrent = picReport
            Case ePage.Results
                PicCurrent = picResults
            Case ePage.Sensitivity
                PicCurrent = picSensitivity
            Case ePage.Compare
                PicCurrent = picCompare
            Case Else
				PicCurrent = Nothing
		End Select
		UpdateTab(CType(e.TabPageIndex, ePage), False)
	End Sub
	
	
	
	
End Class
