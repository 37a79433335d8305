''' <summary>
''' Writes cached records to local files, one file per record, and reports progress on a status-bar
''' progress bar and label. Callers fill the five lists, either in place or through the properties,
''' and then call SaveDataLab. SaveDataLab sizes the progress bar from the total item count and runs
''' the five save routines in a fixed order: YS, RA, SE, HR, DM. Each record's FileName and Source
''' become a file name and its text. A failed write is shown in a message box and logged, and the
''' loop moves on to the next record. IsCOV only changes where YS records go.
''' </summary>
Public Class JVReadData
    ''' <summary>
    ''' Each list is untyped, but the save loops read the items as JV_YS, JV_RA, JV_SE, JV_HR and
    ''' JV_DM. An item of any other type throws InvalidCastException partway through the save.
    ''' </summary>
    Private _YS As ArrayList = New ArrayList
    Private _RA As ArrayList = New ArrayList
    Private _SE As ArrayList = New ArrayList
    Private _HR As ArrayList = New ArrayList
    Private _DM As ArrayList = New ArrayList
    Public Property YS() As ArrayList
        Get
            Return _YS
        End Get
        Set(ByVal Value As ArrayList)
            _YS = Value
        End Set
    End Property
    Public Property RA() As ArrayList
        Get
            Return _RA
        End Get
        Set(ByVal Value As ArrayList)
            _RA = Value
        End Set
    End Property
    Public Property SE() As ArrayList
        Get
            Return _SE
        End Get
        Set(ByVal Value As ArrayList)
            _SE = Value
        End Set
    End Property
    Public Property HR() As ArrayList
        Get
            Return _HR
        End Get
        Set(ByVal Value As ArrayList)
            _HR = Value
        End Set
    End Property
    Public Property DM() As ArrayList
        Get
            Return _DM
        End Get
        Set(ByVal Value As ArrayList)
            _DM = Value
        End Set
    End Property
    ''' <summary>
    ''' The progress bar's Value is not reset here, so progress continues from whatever Value it
    ''' already has.
    ''' </summary>
    Public Sub SaveDataLab(ByVal barProg As ToolStripProgressBar, ByVal barLabel As ToolStripLabel, Optional ByVal IsCOV As Boolean = False)
        ' For example, with 3 YS, 2 RA and no other items, Maximum becomes 5. Starting from Value
        ' 2, the third item brings Value to 5. The fourth item then finds Value equal to Maximum,
        ' so Maximum grows to 6 before Value becomes 6. The label ends at "(7/7)".
        barProg.Maximum = _YS.Count + _RA.Count + _SE.Count + _HR.Count + _DM.Count
        SaveYS(barProg, barLabel, IsCOV)
        SaveRA(barProg, barLabel, IsCOV)
        SaveSE(barProg, barLabel, IsCOV)
        SaveHR(barProg, barLabel, IsCOV)
        SaveDM(barProg, barLabel, IsCOV)
    End Sub
    ''' <summary>
    ''' HR records go into the folder that CheckRaceDir builds from each record's Info, so they sit
    ''' beside the RA, SE and DM files for the same race.
    ''' </summary>
    Private Sub SaveHR(ByVal barProg As ToolStripProgressBar, ByVal barLabel As ToolStripLabel, ByVal IsCOV As Boolean)
        For Each JV As JV_HR In _HR
            Dim sWopen As System.IO.StreamWriter
            Dim sDir, sFile, sFilePath As String

            ' Directory creation is outside the Try. An error here is not caught in this loop, so
            ' it leaves SaveDataLab and no later items or lists are saved.
            sDir = CheckRaceDir(JV.Info)
            If System.IO.Directory.Exists(sDir) = False Then
                System.IO.Directory.CreateDirectory(sDir)
            End If
            sFile = JV.FileName
            sFilePath = System.IO.Path.Combine(sDir, sFile)
            ' An existing file is deleted and then created again, so the file holds exactly
            ' Source. Both branches write it in the same way.
            Try
                If System.IO.File.Exists(sFilePath) Then
                    Kill(sFilePath)

                    'ファイルを開く
                    sWopen = System.IO.File.CreateText(sFilePath)
                    sWopen.Write(JV.Source)
                    sWopen.Close()
                Else
                    'ファイルを開く
                    sWopen = System.IO.File.CreateText(sFilePath)
                    sWopen.Write(JV.Source)
                    sWopen.Close()
                End If
            Catch ex As Exception
                ' The message box waits for the user to close it. The failed path is then logged
                ' with the exception text, and the loop goes on to the next record.
                Call MessageBox.Show(ex.Message & vbCrLf & "sFilePath=" & sFilePath, "DataLab.ﾃﾞｰﾀ保存に失敗しました。", MessageBoxButtons.OK, MessageBoxIcon.Error)
                LogOut("DataLab.ﾃﾞｰﾀ保存に失敗しました。SaveHR sFilePath=" & sFilePath, ex.Message)
            End Try

            ' Lets the form repaint the bar and label and handle input between files, because this
            ' loop runs on the UI thread.
            Application.DoEvents()
            ' A ProgressBar rejects a Value above its Maximum. Raising Maximum by one whenever
            ' Value has caught up keeps the increment from throwing, even when Value did not start
            ' at zero.
            If barProg.Maximum <= barProg.Value Then
                barProg.Maximum = barProg.Maximum + 1
            End If
            barProg.Value = barProg.Value + 1
            barLabel.Text = "DataLab.ｷｬｯｼｭﾞﾃﾞｰﾀをﾛｰｶﾙに展開中(" & barProg.Value & "/" & barProg.Maximum & ")"
            LogOut("SaveHR sFilePath=" & sFilePath, Nothing)
        Next
        ' The count is the size of the list, not the number of files written without error.
        LogOut("DataLab.ﾃﾞｰﾀ保存 SaveHR count=" & _HR.Count, Nothing)
    End Sub
    Private Sub SaveSE(ByVal barProg As ToolStripProgressBar, ByVal barLabel As ToolStripLabel, ByVal IsCOV As Boolean)
        ' Each SE record is written twice: once into its race folder and once into a per-horse
        ' folder keyed by Blood_ID. Both copies have the same file name and contents.
        For Each JV As JV_SE In _SE
            Dim sWopen As System.IO.StreamWriter
            Dim sDir, sFile, sFilePath As String

            ' The folder comes from the record's Info, the same way as for RA, HR and DM.
            sDir = CheckRaceDir(JV.Info)
            If System.IO.Directory.Exists(sDir) = False Then
                System.IO.Directory.CreateDirectory(sDir)
            End If
            sFile = JV.FileName
            sFilePath = System.IO.Path.Combine(sDir, sFile)
            Try
                If System.IO.File.Exists(sFilePath) Then
                    Kill(sFilePath)

                    'ファイルを開く
                    sWopen = System.IO.File.CreateText(sFilePath)
                    sWopen.Write(JV.Source)
                    sWopen.Close()
                Else
                    'ファイルを開く
                    sWopen = System.IO.File.CreateText(sFilePath)
                    sWopen.Write(JV.Source)
                    sWopen.Close()
                End If
            Catch ex As Exception
                ' A failed race-folder write does not skip the horse-folder copy below; the second
                ' write is still attempted.
                Call MessageBox.Show(ex.Message & vbCrLf & "sFilePath=" & sFilePath, "DataLab.ﾃﾞｰﾀ保存に失敗しました。", MessageBoxButtons.OK, MessageBoxIcon.Error)
                LogOut("DataLab.ﾃﾞｰﾀ保存に失敗しました。" & "sFilePath=" & sFilePath, ex.Message)
            End Try

            'Bloodフォルダを創る（馬毎のendフォルダ）
            sDir = CheckBloodDir(JV.Blood_ID)
            ' As with the race folder, an error while creating this folder is not caught and stops
            ' the whole save.
            If System.IO.Directory.Exists(sDir) = False Then
                System.IO.Directory.CreateDirectory(sDir)
            End If
            sFile = JV.FileName
            sFilePath = System.IO.Path.Combine(sDir, sFile)
            Try
                If System.IO.File.Exists(sFilePath) Then
                    Kill(sFilePath)
                    'ファイルを開く
                    sWopen = System.IO.File.CreateText(sFilePath)
                    sWopen.Write(JV.Source)
                    sWopen.Close()
                Else
                    'ファイルを開く
                    sWopen = System.IO.File.CreateText(sFilePath)
                    sWopen.Write(JV.Source)
                    sWopen.Close()
                End If
            Catch ex As Exception
                Call MessageBox.Show(ex.Message & vbCrLf & "sFilePath=" & sFilePath, "DataLab.ﾃﾞｰﾀ保存に失敗しました。", MessageBoxButtons.OK, MessageBoxIcon.Error)
                LogOut("DataLab.ﾃﾞｰﾀ保存に失敗しました。SaveSE sFilePath=" & sFilePath, ex.Message)
            End Try

            ' Progress advances once per SE record, even though two files were written for it.
            Application.DoEvents()
            If barProg.Maximum <= barProg.Value Then
                barProg.Maximum = barProg.Maximum + 1
            End If
            barProg.Value = barProg.Value + 1
            barLabel.Text = "DataLab.ｷｬｯｼｭﾞﾃﾞｰﾀをﾛｰｶﾙに展開中(" & barProg.Value & "/" & barProg.Maximum & ")"
            ' Only the horse-folder path is logged here, because sFilePath was overwritten by the
            ' second write.
            LogOut("SaveSE sFilePath=" & sFilePath, Nothing)
        Next
        LogOut("DataLab.ﾃﾞｰﾀ保存 SaveSE count=" & _SE.Count, Nothing)
    End Sub
    Private Sub SaveRA(ByVal barProg As ToolStripProgressBar, ByVal barLabel As ToolStripLabel, ByVal IsCOV As Boolean)
        ' RA records are saved by the same steps as HR: folder from CheckRaceDir, then delete and
        ' recreate the file.
        For Each JV As JV_RA In _RA
            Dim sWopen As System.IO.StreamWriter
            Dim sDir, sFile, sFilePath As String

            sDir = CheckRaceDir(JV.Info)
            If System.IO.Directory.Exists(sDir) = False Then
                System.IO.Directory.CreateDirectory(sDir)
            End If
            sFile = JV.FileName
            sFilePath = System.IO.Path.Combine(sDir, sFile)
            Try
                If System.IO.File.Exists(sFilePath) Then
                    Kill(sFilePath)

                    'ファイルを開く
                    sWopen = System.IO.File.CreateText(sFilePath)
                    sWopen.Write(JV.Source)
                    sWopen.Close()
                Else
                    'ファイルを開く
                    sWopen = System.IO.File.CreateText(sFilePath)
                    sWopen.Write(JV.Source)
                    sWopen.Close()
                End If
            Catch ex As Exception
                Call MessageBox.Show(ex.Message & vbCrLf & "sFilePath=" & sFilePath, "DataLab.ﾃﾞｰﾀ保存に失敗しました。", MessageBoxButtons.OK, MessageBoxIcon.Error)
                LogOut("DataLab.ﾃﾞｰﾀ保存に失敗しました。SaveRA sFilePath=" & sFilePath, ex.Message)
            End Try

            Application.DoEvents()
            If barProg.Maximum <= barProg.Value Then
                barProg.Maximum = barProg.Maximum + 1
            End If
            barProg.Value = barProg.Value + 1
            barLabel.Text = "DataLab.ｷｬｯｼｭﾞﾃﾞｰﾀをﾛｰｶﾙに展開中(" & barProg.Value & "/" & barProg.Maximum & ")"
            LogOut("SaveRA sFilePath=" & sFilePath, Nothing)
        Next
        ' The total is logged after the loop, even when the list is empty and the loop never ran.
        LogOut("DataLab.ﾃﾞｰﾀ保存 SaveRA count=" & _RA.Count, Nothing)
    End Sub

    Private Sub SaveYS(ByVal barProg As ToolStripProgressBar, ByVal barLabel As ToolStripLabel, ByVal IsCOV As Boolean)
        ' YS files are grouped by year rather than by race. The folder is the year of the record's
        ' Info date under one of two root folders.
        For Each JV As JV_YS In _YS
            Dim sWopen As System.IO.StreamWriter
            Dim sDir, sFile, sFilePath, sDateStr As String

            Dim rCom As JVData.RECORD_COMMON

            rCom = JV.Info
            ' The "yyyy" format gives a four-digit year, so every record from the same year goes
            ' into the same subfolder.
            sDateStr = rCom.mDate.ToString("yyyy")

            ' IsCOV picks the root folder: YS_RCOVDir when it is True, otherwise YSDir. The year
            ' subfolder is added under either one.
            If IsCOV = True Then
                sDir = System.IO.Path.Combine(cAppConfig.YS_RCOVDir, sDateStr)
            Else
                sDir = System.IO.Path.Combine(cAppConfig.YSDir, sDateStr)
            End If
            If System.IO.Directory.Exists(sDir) = False Then
                System.IO.Directory.CreateDirectory(sDir)
            End If
            sFile = JV.FileName
            sFilePath = System.IO.Path.Combine(sDir, sFile)
            ' The existing file is removed first, then a single CreateText call writes Source.
            Try
                If System.IO.File.Exists(sFilePath) Then
                    Kill(sFilePath)
                End If

                'ファイルを開く
                sWopen = System.IO.File.CreateText(sFilePath)
                sWopen.Write(JV.Source)
                sWopen.Close()
            Catch ex As Exception
                Call MessageBox.Show(ex.Message & vbCrLf & "sFilePath=" & sFilePath, "DataLab.ﾃﾞｰﾀ保存に失敗しました。", MessageBoxButtons.OK, MessageBoxIcon.Error)
                LogOut("DataLab.ﾃﾞｰﾀ保存に失敗しました。SaveYS sFilePath=" & sFilePath, ex.Message)
            End Try

            ' Progress and logging follow the same steps as in the other save routines, so the
            ' label shows one running count across all five lists.
            Application.DoEvents()
            If barProg.Maximum <= barProg.Value Then
                barProg.Maximum = barProg.Maximum + 1
            End If
            barProg.Value = barProg.Value + 1
            barLabel.Text = "DataLab.ｷｬｯｼｭﾞﾃﾞｰﾀをﾛｰｶﾙに展開中(" & barProg.Value & "/" & barProg.Maximum & ")"
            LogOut("SaveYS sFilePath=" & sFilePath, Nothing)
        Next
        LogOut("DataLab.ﾃﾞｰﾀ保存 SaveYS count=" & _YS.Count, Nothing)
    End Sub
    Private Sub SaveDM(ByVal barProg As ToolStripProgressBar, ByVal barLabel As ToolStripLabel, ByVal IsCOV As Boolean)
        ' DM records go into the race folder from CheckRaceDir, as RA and HR records do. They are
        ' saved last, after every other list.
        For Each JV As JV_DM In _DM
            Dim sWopen As System.IO.StreamWriter
            Dim sDir, sFile, sFilePath As String

            sDir = CheckRaceDir(JV.Info)
            If System.IO.Directory.Exists(sDir) = False Then
                System.IO.Directory.CreateDirectory(sDir)
            End If
            sFile = JV.FileName
            sFilePath = System.IO.Path.Combine(sDir, sFile)
            Try
                ' Only an existing file is deleted. In both cases one writer creates the file and
                ' writes Source, all inside the Try.
                If System.IO.File.Exists(sFilePath) Then
                    Kill(sFilePath)
                End If

                'ファイルを開く
                sWopen = System.IO.File.CreateText(sFilePath)
                sWopen.Write(JV.Source)
                sWopen.Close()
            Catch ex As Exception
                Call MessageBox.Show(ex.Message & vbCrLf & "sFilePath=" & sFilePath, "DataLab.ﾃﾞｰﾀ保存に失敗しました。", MessageBoxButtons.OK, MessageBoxIcon.Error)
                LogOut("DataLab.ﾃﾞｰﾀ保存に失敗しました。SaveDM sFilePath=" & sFilePath, ex.Message)
            End Try

            Application.DoEvents()
            If barProg.Maximum <= barProg.Value Then
                barProg.Maximum = barProg.Maximum + 1
            End If
            barProg.Value = barProg.Value + 1
            barLabel.Text = "DataLab.ｷｬｯｼｭﾞﾃﾞｰﾀをﾛｰｶﾙに展開中(" & barProg.Value & "/" & barProg.Maximum & ")"
            LogOut("SaveDM sFilePath=" & sFilePath, Nothing)
        Next
        ' This is the last log line written by SaveDataLab, once all five lists have been
        ' processed.
        LogOut("DataLab.ﾃﾞｰﾀ保存 SaveDM count=" & _DM.Count, Nothing)
    End Sub
End Class
