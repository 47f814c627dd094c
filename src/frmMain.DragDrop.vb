Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles a drop: checks that startup finished and that file names arrived, lists the files in
    ''' filIIF with all of them selected, then returns PreDoIt's result. Every early exit and any
    ''' exception leaves the result False (the function's default) with the reason in pOutReason,
    ''' and all paths end at Get_Out.
    ''' </summary>
    Private Function DoFileDrop(ByVal e As System.Windows.Forms.DragEventArgs, Optional ByRef pOutReason As String = "") As Boolean
        Dim OK As Boolean
        Dim files() As String = Nothing
        Dim i As Integer
        Dim sFile As String = ""
        Dim stJustFile As String = ""
        Dim ext As String = ""


        files = Nothing
        pOutReason = ""
        retB = 0

        ' System.Exception, error handling
        Try
            ' Runs before any check, so it is called even when the drop is then refused.
            SetCtls(False)
            fnDebug("frmMain Drag Drop Entered cnt=" & MainDropDragCnt)
            MainDropDragCnt += 1

            ' Note, the string can be empty ???
            WhereAT = "FDD Enter"
            ' A drop made before MainComplete is set is refused without touching the list.
            If MainComplete = False Then
                pOutReason = "Main not complete"
                GoTo Get_Out
            End If

            lblMsg.Text = "Processing "
            ' Refresh repaints the label at once, since the handler keeps the UI thread busy until
            ' it returns.
            lblMsg.Refresh()

            e.Effect = System.Windows.Forms.DragDropEffects.Copy

            WhereAT = "FDD A1A1"
            ' GetData gives Nothing when the drag carries no file list, for example dragged text;
            ' that case is reported just below.
            files = e.Data.GetData(DataFormats.FileDrop)

            WhereAT = "FDD A1A1 111 "
            ' Cleared here so the test further down sees only problems found in this drop.
            Msg = ""

            WhereAT = "FDD, 22222 FFFFF GGGG "
            If IsNothing(files) Then
                WhereAT = "FDD, 22222 DDDD"
                pOutReason = "Filenames AR is nothing - no files were passed from the drag "
                fnDebug(pOutReason, 5, False, True, True)

                lblMsg.Text = pOutReason
                GoTo Get_Out
            End If
            ' A Linux file manager gives "/home/u/a.iif": the names take the program's "\" form.
            files = files.Select(Function(f) f.Replace("/", "\")).ToArray()
            ' 20200306
            ' If i don't make the program start with two drag events, at least
            ' i can guard against reentrant drag events. Ugh.

            If MainDropDragInHere = True Then
                pOutReason = "Already in here"
                GoTo Get_Out
            End If

            MainDropDragInHere = True

            WhereAT = "FDD, 22222 FFFFF GGGG 2222 "
            ' Only the first name is checked, because it alone supplies the folder used below.
            If files(0) = "" Then
                Msg = Msg & " FilenamesAR(0) is blank "
                WhereAT = "FDD, 22222 EEEE"
            End If

            WhereAT = "FDD, 22222 FFFFF "
            ' A blank first name is shown in lblMsg and passed to DoErrorsNoReturn, then the drop
            ' ends before the list is changed.
            If Msg <> "" Then
                pOutReason = "Cannot drop image " & Msg

                lblMsg.Text = pOutReason

                DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                GoTo Get_Out
            End If

            WhereAT = "FDD, 22222 ZZZZZ"

            ' Note, the string can be empty ???
            lblNavigateFileName.Text = files(0)
            lblNavigateFileName.Refresh()
            lblMsg.Text = "Processing " & files(0)
            lblMsg.Refresh()

            fnDebug("main drag drop doing file=" & files(0))

            filIIF.Items.Clear()

            ' 20120828
            ' code ok since drop one image at a time, thus can get name to work with from getdata
            sFile = files(0)
            ' The folder comes from the first name with its last segment blanked:
            ' "C:\data\jan.iif" splits to {"C:","data","jan.iif"}, becomes {"C:","data",""} and
            ' joins back to "C:\data\", keeping the trailing backslash. Only the first file's
            ' folder is used for every listed name.
            sAR = sFile.Split("\")
            sAR(sAR.Length - 1) = ""
            Pth = Join(sAR, "\")
            If 1 = 1 Then filIIF.Path = Pth

            ' Re-add all the file(s) in the listbox and select all
            i = 0
            ' Cleared again after Path is set, so the list holds only the dropped files, in drop
            ' order.
            filIIF.Items.Clear()
            For Each sFile In files
                ' Only the text after the last backslash is stored. SetSelected uses i, which
                ' matches the new item's index because the list was just emptied.
                filIIF.Items.Add(sFile.Split("\").Last)
                filIIF.SetSelected(i, True)

                i = i + 1
            Next sFile
            WhereAT = "FDD Done "

            ' Cleared before PreDoIt, so the flag covers only the listing steps, not the import.
            MainDropDragInHere = False

            If 1 = 1 Then
                ' pOutReason is passed on so PreDoIt can fill it, and PreDoIt's result becomes the
                ' result of the whole drop.
                DoFileDrop = PreDoIt(pOutReason)
            Else
                lblMsg.Text = "Set to import file(s)=" & Join(files, " ")
            End If

        Catch excp As Exception
            ' Err.Number is joined with the exception text, and with the inner exception's text
            ' when there is one.
            pOutReason = "main Drag Drop Err=" & Err.Number & " " & excp.Message

            If excp.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & excp.InnerException.Message
            End If

            ' Stops in the debugger only while MyTesting is set.
            If MyTesting Then System.Diagnostics.Debugger.Break()

            ' System.Exception will be Err.Number zero
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        End Try

Get_Out:
        ' sFile is reused to build the comma-joined list for the exit log; it stays " None" when
        ' no file list was read.
        sFile = " None"
        If files IsNot Nothing Then
            sFile = Join(files, ",")
        End If

        ' Balances the increment made on entry. Clearing the flag here also releases it after an
        ' exception or an early exit.
        MainDropDragCnt = MainDropDragCnt - 1
        MainDropDragInHere = False

        fnDebug("Main drag drop exit " & DoFileDrop & ", Reason=" & pOutReason & " Cnt=" & MainDropDragCnt & " Files=" & sFile)

    End Function

    ''' <summary>
    ''' Runs the same drop steps as DoFileDrop, except that it does not call SetCtls, does not
    ''' update lblNavigateFileName, clears the list only before setting Path and always calls
    ''' PreDoIt at the end.
    ''' </summary>
    Private Function DoFileDrop_2020_0828(ByVal e As System.Windows.Forms.DragEventArgs, Optional ByRef pOutReason As String = "") As Boolean
        Dim OK As Boolean
        Dim files() As String
        Dim i As Integer
        Dim sFile As String = ""
        Dim stJustFile As String = ""
        Dim ext As String = ""


        pOutReason = ""
        retB = 0
        files = Nothing

        ' System.Exception, error handling
        Try
            fnDebug("frmMain Drag Drop Entered cnt=" & MainDropDragCnt)
            MainDropDragCnt += 1

            ' Note, the string can be empty ???
            WhereAT = "FDD Enter"
            If MainComplete = False Then
                pOutReason = "Main not complete"
                GoTo Get_Out
            End If

            lblMsg.Text = "Processing "
            lblMsg.Refresh()

            e.Effect = System.Windows.Forms.DragDropEffects.Copy

            WhereAT = "FDD A1A1"
            files = e.Data.GetData(DataFormats.FileDrop)

            WhereAT = "FDD A1A1 111 "
            Msg = ""

            WhereAT = "FDD, 22222 FFFFF GGGG "
            If IsNothing(files) Then
                WhereAT = "FDD, 22222 DDDD"
                pOutReason = "Filenames AR is nothing - no files were passed from the drag "
                fnDebug(pOutReason, 5, False, True, True)

                lblMsg.Text = pOutReason
                GoTo Get_Out
            End If
            ' 20200306
            ' If i don't make the program start with two drag events, at least
            ' i can guard against reentrant drag events. Ugh.

            If MainDropDragInHere = True Then
                pOutReason = "Already in here"
                GoTo Get_Out
            End If

            MainDropDragInHere = True

            WhereAT = "FDD, 22222 FFFFF GGGG 2222 "
            If files(0) = "" Then
                Msg = Msg & " FilenamesAR(0) is blank "
                WhereAT = "FDD, 22222 EEEE"
            End If

            WhereAT = "FDD, 22222 FFFFF "
            If Msg <> "" Then
                pOutReason = "Cannot drop image " & Msg

                lblMsg.Text = pOutReason

                DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                GoTo Get_Out
            End If

            WhereAT = "FDD, 22222 ZZZZZ"

            ' Note, the string can be empty ???
            lblMsg.Text = "Processing " & files(0)
            lblMsg.Refresh()

            fnDebug("main drag drop doing file=" & files(0))

            ' The list is emptied only here, before Path is set, and not again before the dropped
            ' names are added.
            filIIF.Items.Clear()

            ' 20120828
            ' code ok since drop one image at a time, thus can get name to work with from getdata
            sFile = files(0)
            sAR = sFile.Split("\")
            sAR(sAR.Length - 1) = ""
            Pth = Join(sAR, "\")
            filIIF.Path = Pth

            ' Re-add all the file(s) in the listbox and select all
            i = 0
            For Each sFile In files
                filIIF.Items.Add(sFile.Split("\").Last)
                filIIF.SetSelected(i, True)

                i = i + 1
            Next sFile
            WhereAT = "FDD Done "

            MainDropDragInHere = False

            DoFileDrop_2020_0828 = PreDoIt(pOutReason)

        Catch excp As Exception

            pOutReason = "main Drag Drop Err=" & Err.Number & " " & excp.Message

            If excp.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & excp.InnerException.Message
            End If

            If MyTesting Then System.Diagnostics.Debugger.Break()

            ' System.Exception will be Err.Number zero
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        End Try

Get_Out:
        sFile = " None"
        If files IsNot Nothing Then
            sFile = Join(files, ",")
        End If

        MainDropDragCnt = MainDropDragCnt - 1
        MainDropDragInHere = False

        fnDebug("Main drag drop exit " & DoFileDrop_2020_0828 & ", Reason=" & pOutReason & " Cnt=" & MainDropDragCnt & " Files=" & sFile)
    End Function

    ''' <summary>
    ''' Accepts a copy for any dragged data, so it is the drop handler that turns away drags without
    ''' file names.
    ''' </summary>
    Private Sub frmMain_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        Dim ext As String = ""

        e.Effect = System.Windows.Forms.DragDropEffects.Copy

    End Sub


    ''' <summary>
    ''' Selects every listed file and then starts the import; with an empty list no import is
    ''' started.
    ''' </summary>
    Private Sub cmdImportAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdImportAll.Click
        Dim i As Integer

        If filIIF.Items.Count > 0 Then
            For i = 0 To filIIF.Items.Count - 1
                filIIF.SetSelected(i, True)
            Next i

            ' The selection has to be complete before DoCmdGoClick runs, so that all listed files
            ' are included.
            DoCmdGoClick()
        End If
    End Sub


End Class
