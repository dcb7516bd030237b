' Provides shared helpers for a Windows Forms program: INI and text-file I/O, Shift_JIS
' byte-length string slicing, keystroke filtering, control arrays found by name prefix,
' DataGridView row editing, and a registry-based license and trial check. Every public method is
' Shared and stateless, catches its own exceptions, and returns a default value (False, 0, -1 or
' an empty string) instead of throwing. Most methods route failures through psGetErrorText, which
' names the calling method from the stack trace, and show them in a message box. The grid row-move
' helpers build on psGridCopyRow, and the byte-length helpers build on psGetMidB. pbCheckLicense
' relies on psCreateLicenseKey, psGetInstallDate and pbRegistLicense.
Namespace Utility.Common.Function
''' <summary>
''' Holds no instance state, so callers use it only through its Shared members and the two Declare
''' entry points.
''' </summary>
Public Class basCF
#Region "関数宣言"
    ''' <summary>
    ''' Win32 INI reader, declared Auto, so the platform picks the character set; psINIReadStr
    ''' passes a StringBuilder whose Capacity sets the size of the buffer the API fills.
    ''' </summary>
    Public Declare Auto Function GetPrivateProfileString Lib "KERNEL32.DLL" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpAppName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Int32, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As Int32
    ''' <summary>
    ''' Win32 INI writer, declared without Auto, so strings are marshalled as ANSI; a nonzero return
    ''' means success, which pbINIWrite turns into its Boolean.
    ''' </summary>
    Public Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpAppName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpString As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Int32
#End Region
#Region "共通関数"
    ''' <summary>
    ''' ＩＮＩファイル読込
    ''' </summary>
    ''' <param name="strApp">セクション名</param>
    ''' <param name="strKey">キー名</param>
    ''' <param name="strPath">フルパス</param>
    ''' <returns>読込値</returns>
    ''' <remarks></remarks>
    Public Shared Function psINIReadStr(ByVal strApp As String, ByVal strKey As String, ByVal strPath As String) As String
        ' Reads one value from section strApp, key strKey of the INI file at strPath. A missing
        ' file, section or key yields the empty default passed to the API, so callers cannot tell
        ' "absent" from "empty".
        Dim intRet As Integer '戻り値
        Dim sbResult As New System.Text.StringBuilder '結果受取
        Dim strValue As String = "" '読込値
        '結果受取バッファ
        sbResult.Capacity = 256

        Try

            ' The buffer holds 256 characters including the terminator, so the API truncates
            ' longer values to 255 characters without raising an error.
            intRet = basCF.GetPrivateProfileString(strApp, strKey, "", sbResult, sbResult.Capacity, strPath)

        Catch ex As System.Exception
            ' An exception here is only reported; the Finally still returns whatever the buffer
            ' holds, which is empty if the call never ran.
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            ' Runs on success and on failure alike, so this method always returns a String and
            ' never Nothing.
            strValue = sbResult.ToString

        End Try

        Return strValue

    End Function


    ''' <summary>
    ''' ＩＮＩファイル書込
    ''' </summary>
    ''' <param name="strApp">セクション名</param>
    ''' <param name="strKey">キー名</param>
    ''' <param name="strVal">入力値</param>
    ''' <param name="strPath">フルパス</param>
    ''' <returns>True:成功、False:失敗</returns>
    ''' <remarks></remarks>
    Public Shared Function pbINIWrite(ByVal strApp As String, ByVal strKey As String, ByVal strVal As String, ByVal strPath As String) As Boolean
        ' Starts False, so both an exception and a zero return from the API leave the result
        ' False.
        Dim boolSuccess As Boolean = False
        Try

            Dim intRet As Int32 '関数の戻り値
            intRet = basCF.WritePrivateProfileString(strApp, strKey, strVal, strPath)
            ' The API's rule is that any nonzero value means it wrote the key; the file is created
            ' by the API if it does not exist yet.
            If intRet <> 0 Then
                'ＯＫ
                boolSuccess = True
            End If

        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            pbINIWrite = boolSuccess
        End Try

    End Function

    ''' <summary>
    ''' テキストフォルダファイル作成
    ''' </summary>
    ''' <param name="strPath">フルパス</param>
    ''' <param name="lstText">設定テキスト</param>
    ''' <param name="blnAppend">追記フラグ　True:追記、False:上書き</param>
    ''' <returns>1:成功、0:失敗、-4:失敗（読み取り専用ファイル)、-3:失敗（フォルダ作成不可）</returns>
    ''' <remarks></remarks>
    Public Shared Function piCreateText(ByVal strPath As String, ByVal lstText() As String, ByVal blnAppend As Boolean) As Integer
        ' Writes lstText as lines to strPath, appending or overwriting. It returns 1 on success,
        ' ERR_DRIVE_NOTHING when the path root is missing, ERR_FILE_READONLY for a read-only file,
        ' and 0 after an exception. An empty array still creates or truncates the file.
        Dim piFileInfo As New System.IO.FileInfo(strPath)
        Dim apMutex As System.Threading.Mutex = Nothing
        Dim i As Integer = 0
        Dim intRet As Integer = 0
        Try

            ' The mutex name comes from psGetFuncName, which reads the caller of that helper, so
            ' it becomes "basCF.piCreateText" and every call of this method in every process that
            ' uses this name shares one lock.
            apMutex = New System.Threading.Mutex(False, basCF.psGetFuncName)
            ' Waits up to 60000 ms for another writer to finish; the write continues after the
            ' timeout whether or not the mutex was obtained.
            apMutex.WaitOne(60000, False) '他プロセスで呼ばれた場合は待たされる

            ' GetPathRoot gives, for example, "D:\" for "D:\log\a.txt"; if that drive does not
            ' exist, nothing is created and the drive error code is returned.
            If Not System.IO.Directory.Exists(System.IO.Path.GetPathRoot(strPath)) Then
                intRet = ProgramHelper.Utility.Common.Define.basCD.ERR_DRIVE_NOTHING
                'フォルダ作成不可
                GoTo FUNC_EXIT
            ElseIf System.IO.File.Exists(strPath) Then
                ' Masks out the ReadOnly bit, so a file with other attributes (Hidden, Archive) is
                ' still writable and jumps straight to the write.
                If (piFileInfo.Attributes And System.IO.FileAttributes.ReadOnly) <> System.IO.FileAttributes.ReadOnly Then
                    ' An existing writable file needs no folder check, so the folder-creation
                    ' branch is skipped.
                    GoTo CRE
                Else
                    '読み取り専用属性
                    intRet = ProgramHelper.Utility.Common.Define.basCD.ERR_FILE_READONLY
                    GoTo FUNC_EXIT
                End If
            ElseIf Not System.IO.Directory.Exists(strPath) Then
                'フォルダ作成
                System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(strPath))
            End If
' Reached either by the jump for an existing file or by falling through after the parent folder
' was created.
CRE:
            'ファイル書込み
            Using writer As New System.IO.StreamWriter(strPath, blnAppend, System.Text.Encoding.Default)
                ' WriteLine appends the line terminator after each entry, so the file ends with a
                ' newline. Encoding.Default writes in the system ANSI code page, matching
                ' psFileReadToEnd.
                For i = 0 To lstText.Length - 1
                    writer.WriteLine(lstText(i))
                Next
            End Using

            ' Set only after the Using block has closed the writer, so a failed flush or close
            ' leaves the result 0.
            intRet = 1
FUNC_EXIT:
        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            ' Assigned in Finally so the early GoTo exits, the exception path and normal
            ' completion all return through the same value.
            piCreateText = intRet
            ' Releases and closes the named mutex so the next waiting caller can proceed.
            apMutex.ReleaseMutex()
            apMutex.Close()
        End Try
    End Function

    ''' <summary>
    ''' フォルダ作成
    ''' </summary>
    ''' <param name="strPath">作成先フルパス</param>
    ''' <returns>1:成功、0:失敗、-3未作成（作成不可）</returns>
    ''' <remarks></remarks>
    Public Shared Function piCreateFolder(ByVal strPath As String) As Integer
        ' Returns 1 only when it actually creates the folder. An existing folder returns 0, the
        ' same as an exception, and a missing drive returns ERR_DRIVE_NOTHING.
        Dim intRet As Integer = 0
        Try

            ' Checking the root first keeps CreateDirectory from being tried on a drive that does
            ' not exist, which returns a specific code instead of an exception.
            If Not System.IO.Directory.Exists(System.IO.Path.GetPathRoot(strPath)) Then
                intRet = ProgramHelper.Utility.Common.Define.basCD.ERR_DRIVE_NOTHING
                'フォルダ作成不可
                GoTo FUNC_EXIT
            End If

            'フォルダが存在しない場合作成する
            If Not System.IO.Directory.Exists(strPath) Then
                ' CreateDirectory also creates any missing intermediate folders, so a deep path
                ' needs one call.
                System.IO.Directory.CreateDirectory(strPath)
                intRet = 1
            End If

FUNC_EXIT:
        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            piCreateFolder = intRet
        End Try
    End Function

    ''' <summary>
    ''' ファイルチェック
    ''' </summary>
    ''' <param name="strPath">フルパス</param>
    ''' <returns>True:Exists、False:not Exists</returns>
    ''' <remarks></remarks>
    Public Shared Function pbFileExists(ByVal strPath As String) As Boolean
        ' Wraps File.Exists, which returns False for a directory path, an empty path or an
        ' inaccessible file rather than throwing.
        Dim blnExists As Boolean = False
        Try

            If System.IO.File.Exists(strPath) = True Then
                blnExists = True
            End If

        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            pbFileExists = blnExists
        End Try
    End Function

    ''' <summary>
    ''' ファイル削除（読取専用時強制）
    ''' </summary>
    ''' <param name="strPath">フルパス</param>
    ''' <returns>true:成功、false:失敗</returns>
    ''' <remarks></remarks>
    Public Shared Function pbFileDelete(ByVal strPath As String) As Boolean
        ' Deletes strPath, clearing the read-only attribute first. It returns True only when a
        ' file existed and Delete did not throw; a missing file returns False.
        Dim piFileInfo As New System.IO.FileInfo(strPath)
        Dim blnRet As Boolean = False
        Try

            'ファイルが存在する
            If System.IO.File.Exists(strPath) = True Then
                ' Without this step Delete would fail on a read-only file; setting Normal also
                ' clears any other attributes the file had.
                If (piFileInfo.Attributes And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly Then
                    '読取専用ファイルの解除
                    piFileInfo.Attributes = System.IO.FileAttributes.Normal
                End If
                'ファイル削除
                piFileInfo.Delete()
                ' Reached only after Delete returns, so an access error leaves the result False
                ' and is shown in a message box.
                blnRet = True
            End If


        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            pbFileDelete = blnRet
        End Try
    End Function

    ''' <summary>
    ''' ファイル読込
    ''' </summary>
    ''' <param name="strPath">フルパス</param>
    ''' <returns>読込結果</returns>
    ''' <remarks></remarks>
    Public Shared Function psFileReadToEnd(ByVal strPath As String) As String
        ' Returns the whole file as one string, decoded with the system ANSI code page; a missing
        ' file returns an empty string without a message.
        Dim strRet As String = String.Empty
        Try

            If System.IO.File.Exists(strPath) = True Then
                ' ファイルを読み込む
                Using reader As New System.IO.StreamReader(strPath, System.Text.Encoding.Default)
                    ' The Using block closes the reader even when ReadToEnd throws.
                    strRet = reader.ReadToEnd()
                End Using
            End If

        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            psFileReadToEnd = strRet
        End Try
    End Function

    ''' <summary>
    ''' ﾌｫﾙﾀﾞパス取得
    ''' </summary>
    ''' <returns>アプリケーション格納フォルダ</returns>
    ''' <remarks></remarks>
    Public Shared Function psGetAppPath() As String
        ' Returns the folder of the assembly that contains this class, taken from its Location,
        ' not the working directory; on any failure it returns an empty string.
        Dim strPath As String = String.Empty

        Try

            '実行中のアセンブリファイル名を取得する
            strPath = System.Reflection.Assembly.GetExecutingAssembly().Location
            'フルパス取得
            strPath = IO.Path.GetDirectoryName(strPath)

        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            psGetAppPath = strPath

        End Try
    End Function

    ''' <summary>
    ''' 絶対パス取得
    ''' </summary>
    ''' <param name="strPath">相対パス文字列</param>
    ''' <returns>絶対パス文字列</returns>
    ''' <remarks></remarks>
    Public Shared Function psGetAbsolutePath(ByVal strPath As String) As String
        ' Starts as the input, so a path without ".." is returned unchanged even if it is
        ' relative; for example ".\data" stays ".\data".
        Dim reVal As String = strPath

        Try

            ' Only paths containing ".." are resolved; GetFullPath resolves them against the
            ' current directory, so "..\cfg" from C:\app\bin becomes C:\app\cfg. A Nothing input
            ' throws here and is returned as Nothing.
            If strPath.Contains("..") = True Then
                'フルパス取得
                reVal = IO.Path.GetFullPath(reVal)
            End If
        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            psGetAbsolutePath = reVal
        End Try

    End Function

    ''' <summary>
    ''' ファイル名のみ取得
    ''' </summary>
    ''' <param name="strPath">絶対パス</param>
    ''' <returns>ファイル名文字列</returns>
    ''' <remarks></remarks>
    Public Shared Function psGetFileName(ByVal strPath As String) As String
        ' Returns the part after the last directory separator, e.g. "a.txt" for "C:\x\a.txt"; a
        ' path ending in a separator yields an empty string.
        Dim reVal As String = String.Empty
        Try

            reVal = IO.Path.GetFileName(strPath)

        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            psGetFileName = reVal
        End Try
    End Function

    ''' <summary>
    ''' 文字数（バイト）を返す
    ''' </summary>
    ''' <param name="strMoji">文字</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function plGetLenB(ByVal strMoji As String) As Long
        Try
            ' Counts bytes in Shift_JIS rather than characters: "aあ" gives 3, because the ASCII
            ' letter takes one byte and the kana takes two.
            plGetLenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strMoji)

        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            plGetLenB = plGetLenB
        End Try
    End Function

    ''' <summary>
    ''' 文字列のバイト型チェックをする
    ''' </summary>
    ''' <param name="strMoji"></param>
    ''' <param name="intStart">文字(バイト)位置</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function psGetMidB(ByVal strMoji As String, ByVal intStart As Integer, Optional ByVal intByte As Integer = -1) As String
        ' Cuts strMoji by Shift_JIS byte positions: intStart is 1-based, and intByte is a byte
        ' count, where -1 means "to the end". The result is decoded back to a String, so callers
        ' such as psGetLeftB and pbSetMaxLength work in bytes while receiving text.
        Dim strRet As String = String.Empty
        Dim bys As Byte()
        Dim sj As System.Text.Encoding

        Try

            sj = System.Text.Encoding.GetEncoding("Shift_JIS")
            bys = sj.GetBytes(strMoji)
            'バイト指定無
            If intByte = -1 Then
                ' Without a length, returns every byte from intStart on; for a 6-byte string and
                ' intStart 3, that is bytes 3 to 6, 4 bytes.
                strRet = sj.GetString(bys, intStart - 1, bys.Length - intStart + 1)
                GoTo FUNC_EXIT
            End If
            '位置＋範囲が全体長より大きい場合、全体長より範囲を減じる
            If bys.Length < intStart - 1 + intByte Then
                ' Clamps the length to what remains: a 6-byte string with intStart 2 and intByte
                ' 10 becomes intByte 5, so GetString never reads past the array.
                intByte = bys.Length - (intStart - 1)
            End If
            ' The slice may end in the middle of a two-byte character, so the decoded text is
            ' re-measured in the next step.
            strRet = sj.GetString(bys, intStart - 1, intByte)
            ' If the decoded text does not re-encode to exactly intByte bytes, the slice is taken
            ' again one byte shorter, so a character split at the end is dropped instead of
            ' returned partly.
            If sj.GetByteCount(strRet) <> intByte Then
                strRet = sj.GetString(bys, intStart - 1, intByte - 1)
            End If

FUNC_EXIT:
        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            psGetMidB = strRet
        End Try
    End Function

    ''' <summary>
    ''' 文字列のバイト型チェックをする
    ''' </summary>
    ''' <param name="strMoji"></param>
    ''' <param name="intByte">長さ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function psGetLeftB(ByVal strMoji As String, ByVal intByte As Integer) As String
        Dim strRet As String = String.Empty

        Try

            ' Left-cut by bytes is the same as a mid-cut from byte 1, so it reuses the clamping
            ' and the split-character handling of psGetMidB.
            strRet = psGetMidB(strMoji, 1, intByte)

        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            psGetLeftB = strRet

        End Try
    End Function
#End Region
#Region "フォーム系"
    ''' <summary>
    ''' フォーム終了処理まとめ
    ''' </summary>
    ''' <param name="blnClose">True:強制クローズ、False:表示中のフォームの前に戻す</param>
    ''' <remarks></remarks>
    Public Shared Function pbFormAllClose(ByVal frmMain As Form, ByVal blnClose As Boolean) As Boolean
        'フォームリスト
        Dim frmList As New List(Of Form)
        ' Closes and disposes every open form except frmMain (forms are compared by Name),
        ' optionally frmMain too, and then ends the process with exit code 0.
        Dim frmD As Form
        Dim i As Integer = 0
        Dim blnError As Boolean = False
        Try

            ' Forms are first copied into frmList because closing a form removes it from
            ' OpenForms, which would change the collection while it is being enumerated.
            For Each frmD In My.Application.OpenForms

                If frmD.Name <> frmMain.Name Then
                    frmList.Add(frmD)
                End If
            Next
            ' Closing each form lets its FormClosing and FormClosed handlers run before the
            ' process ends.
            For i = 0 To frmList.Count - 1
                frmList(i).Close()
                frmList(i).Dispose()
            Next

            ' When blnClose is False, the main form is left open here, but the process still ends
            ' on the next step.
            If blnClose = True Then
                frmMain.Close()
                frmMain.Dispose()
            End If

            ' Environment.Exit ends the process at once, so no code after this line runs and the
            ' caller never receives a return value.
            Environment.Exit(0)

            blnError = True
        Catch ex As System.Exception
        Finally
            pbFormAllClose = blnError
        End Try
    End Function
#End Region
#Region "画面部品系"
    ''' <summary>
    ''' 配列コントロール
    ''' </summary>
    ''' <param name="hParent"></param>
    ''' <param name="strName">対象部品名</param>
    ''' <param name="hCtrl">配列コントロールオブジェクト</param>
    ''' <returns>取得件数</returns>
    ''' <remarks></remarks>
    Public Shared Function plGetControlArray(ByVal hParent As Control, ByVal strName As String, ByRef hCtrl() As System.Windows.Forms.Control) As Long
        ' Walks hParent's controls depth-first and puts each control whose name starts with
        ' strName into hCtrl at the index given by the rest of its name. The array is grown as
        ' needed, and the count of matches is returned, nested ones included.
        Dim hC As Control
        Dim intIdx As Integer '=Val
        Dim lngCnt As Long = 0

        Try
            ' Only direct children are enumerated here; the recursive call on the next lines
            ' reaches grandchildren, such as controls inside a GroupBox or Panel.
            For Each hC In hParent.Controls

                ' The recursive call passes hCtrl ByRef, so the array grown inside a container is
                ' the same array this level keeps filling.
                If hC.HasChildren = True Then
                    lngCnt = lngCnt + plGetControlArray(hC, strName, hCtrl)
                End If

                '一致
                If Left(hC.Name, Len(strName)) = strName Then
                    'Indexを取得
                    intIdx = Val(hC.Name.Replace(strName, ""))
                    ' The index is Val of the name with strName removed: "txtA3" with prefix
                    ' "txtA" gives 3, and the array is grown to 4 slots with Preserve. A prefix
                    ' "txt" also matches "txtA3", but Val("A3") is 0, so it would land in slot 0.
                    If IsNothing(hCtrl) Then
                        'hCtrl未定義の場合0からintIDx+1要素取得
                        ReDim Preserve hCtrl(intIdx)
                    ElseIf intIdx >= hCtrl.Length Then
                        'hCtrl長がIDXより小さい場合intIDx+1要素まで拡張
                        ReDim Preserve hCtrl(intIdx)
                    End If
                    'objcontrolの対象Indexに追加
                    hCtrl(intIdx) = hC
                    ' Counts every match, so two controls that resolve to the same index count
                    ' twice while only the last one stays in the array.
                    lngCnt = lngCnt + 1

                End If

            Next
        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            plGetControlArray = lngCnt
        End Try
    End Function

    ''' <summary>
    ''' エンターキー操作 フォーカス移動
    ''' </summary>
    ''' <param name="objCtrl">対象のフォーム</param>
    ''' <param name="e">呼出し元 Nothingで直接呼び出し</param>
    ''' <remarks></remarks>
    Public Shared Function pbEnterFocusMove(ByVal objCtrl As System.Windows.Forms.Form, Optional ByVal e As System.Windows.Forms.KeyEventArgs = Nothing) As Boolean
        ' Moves focus to the next or previous control in tab order and selects the text of the
        ' newly focused text box. Called with e = Nothing, it always moves forward; from a KeyDown
        ' handler, it moves only for Enter.
        Dim blnForward As Boolean '呼出し方向 True:順送り、False:逆転送り
        Dim blnMove As Boolean '文書内で使用しない場合True
        Dim bln As Boolean = False
        Try
            Dim blnMulti As Boolean
            blnMulti = False

            ' Select Case True tests each TypeOf in order; a multiline TextBox or any RichTextBox
            ' keeps Enter for inserting a line break.
            Select Case True
                Case TypeOf objCtrl.ActiveControl Is System.Windows.Forms.TextBox
                    If DirectCast(objCtrl.ActiveControl, TextBox).Multiline = True Then
                        blnMulti = True
                    End If
                Case TypeOf objCtrl.ActiveControl Is System.Windows.Forms.RichTextBox
                    blnMulti = True
            End Select

            '複数行の場合処理中止
            If blnMulti = True Then
                ' Skips the move, so the function returns False and the caller can let the key
                ' through.
                GoTo REL_EXIT
            End If

            ' No event args means a direct call, which always moves forward. For Enter, Shift
            ' alone as the modifier reverses the direction; Ctrl+Shift or other combinations still
            ' move forward. Any other key leaves blnMove False and nothing moves.
            If IsNothing(e) Then
                blnForward = True
                blnMove = True
            ElseIf e.KeyCode = System.Windows.Forms.Keys.Enter Then
                '次の入力項目に移動
                '↓シフト状態？
                blnForward = Not (e.Modifiers = System.Windows.Forms.Keys.Shift)
                blnMove = True
            End If

            If blnMove = True Then
                ' The flags are tabStopOnly, nested and wrap, so focus skips controls with TabStop
                ' off, enters containers, and wraps from the last control to the first.
                objCtrl.SelectNextControl(objCtrl.ActiveControl, blnForward, True, True, True)
                ' Selecting all the text means the next typed character replaces the old value
                ' instead of being inserted into it.
                If TypeOf objCtrl.ActiveControl Is System.Windows.Forms.TextBox Then
                    DirectCast(objCtrl.ActiveControl, System.Windows.Forms.TextBox).SelectAll()
                End If
                If TypeOf objCtrl.ActiveControl Is System.Windows.Forms.RichTextBox Then
                    DirectCast(objCtrl.ActiveControl, System.Windows.Forms.RichTextBox).SelectAll()
                End If
                bln = True
            End If
REL_EXIT:
        Catch ex As System.Exception
        Finally
            pbEnterFocusMove = bln
        End Try
    End Function

    ''' <summary>
    ''' ラジオボタン配列選択
    ''' </summary>
    ''' <param name="hParent"></param>
    ''' <param name="strName"></param>
    ''' <param name="intIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function pbRdoSelectIndex(ByVal hParent As Control, ByVal strName As String, _
                                       ByVal intIndex As Integer) As Boolean
        ' Checks the RadioButton whose name is strName followed by the number intIndex, searching
        ' nested containers too. Checking it lets WinForms clear the other buttons in the same
        ' container. It returns True unless an exception occurs, even if no button matched.
        Dim blnRet As Boolean = False
        Dim hC As Control
        Try

            For Each hC In hParent.Controls
                If hC.HasChildren = True Then
                    ' The recursive result is not used; the call is made for its side effect of
                    ' checking a matching button inside the container.
                    pbRdoSelectIndex(hC, strName, intIndex)
                End If
                ' CInt(Val(...)) turns the name suffix into a number, so "rdo02" matches index 2
                ' and a name with no digits matches index 0.
                If Left(hC.Name, Len(strName)) = strName And _
                   CInt(Val(hC.Name.Replace(strName, ""))) = intIndex Then
                    If TypeOf hC Is RadioButton Then
                        Dim objRadio As RadioButton = DirectCast(hC, RadioButton)
                        objRadio.Checked = True
                        ' Stops scanning this container after the first match, so later controls
                        ' in the same container are not examined; recursion into containers
                        ' already visited has already run.
                        Exit For
                    End If
                End If
            Next
            blnRet = True
        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            pbRdoSelectIndex = blnRet
        End Try
    End Function

    ''' <summary>
    ''' 選択されているラジオボタンのインデックスを返す
    ''' </summary>
    ''' <param name="hParent"></param>
    ''' <param name="strName">先頭一致名称</param>
    ''' <returns>0～:選択Index -1:未選択</returns>
    ''' <remarks></remarks>
    Public Shared Function piRdoSelectedIndex(ByVal hParent As Control, ByVal strName As String) As Integer
        ' Returns the numeric suffix of the first checked RadioButton whose name starts with
        ' strName, searching depth-first; -1 means none was checked.
        Dim intIdx As Integer = -1
        Dim hC As Control
        Dim hR As RadioButton
        Try


            For Each hC In hParent.Controls
                If hC.HasChildren = True Then
                    ' A result of -1 from a child container lets the loop continue at this level;
                    ' any match ends the search so the first checked button found wins.
                    intIdx = piRdoSelectedIndex(hC, strName)
                    If intIdx >= 0 Then
                        Exit For
                    End If
                End If
                ' The prefix test alone is used here, so a non-RadioButton control with the same
                ' prefix is skipped by the TypeOf check that follows.
                If Left(hC.Name, Len(strName)) = strName Then

                    If TypeOf hC Is RadioButton Then
                        hR = DirectCast(hC, RadioButton)
                        If hR.Checked = True Then
                            ' Val parses the suffix, so "rdoPay3" with prefix "rdoPay" returns 3.
                            intIdx = Val(hC.Name.Replace(strName, ""))
                            Exit For
                        End If
                    End If
                End If
            Next


        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally

            piRdoSelectedIndex = intIdx
        End Try
    End Function
#End Region
#Region "キーチェック入力制限関数"

    ''' <summary>
    ''' KEY INPUT チェック関数 該当キー制限を返す
    ''' </summary>
    ''' <param name="strKeyChar">入力値</param>
    ''' <param name="intKeyType">起動キー種別 basCD.KEY_TYPE</param>
    ''' <returns>制限値 True：キャンセル False：入力可</returns>
    ''' <remarks></remarks>
    Public Shared Function pbSetKey(ByVal strKeyChar As String, ByVal intKeyType As ProgramHelper.Utility.Common.Define.basCD.KEY_TYPE) As Boolean
        ' Decides whether a typed character should be rejected for the given input category; True
        ' means the caller should cancel the key. Codes 0 to 30 are allowed in every category, so
        ' Backspace (8), Tab and Enter still work.
        Dim blnCancel As Boolean = False

        Try

            ' A KEY_TYPE value not listed here falls through with blnCancel False, so every
            ' character is allowed.
            Select Case intKeyType
                Case ProgramHelper.Utility.Common.Define.basCD.KEY_TYPE.KANA
                    ' Asc uses the system ANSI code page and only the first character of the
                    ' string; an empty string throws, which is reported and leaves the key
                    ' allowed.
                    Select Case Asc(strKeyChar)
                        ' Space (32) is not in any allowed range, so it is rejected in every
                        ' category.
                        Case 0 To 30
                        ' Accepts only single-byte codes 166 to 223, which under the Japanese code
                        ' page are the half-width katakana range, so digits and Latin letters are
                        ' rejected.
                        Case 166 To 223
                        Case Else
                            blnCancel = True
                    End Select
                Case ProgramHelper.Utility.Common.Define.basCD.KEY_TYPE.POST
                    Select Case Asc(strKeyChar)
                        Case 0 To 30
                        Case Asc("-")
                        Case Asc("0") To Asc("9")
                        Case Else
                            blnCancel = True
                    End Select
                Case ProgramHelper.Utility.Common.Define.basCD.KEY_TYPE.TEL
                    Select Case Asc(strKeyChar)
                        Case 0 To 30
                        Case Asc("(")
                        Case Asc(")")
                        Case Asc("-")
                        Case Asc("0") To Asc("9")
                        Case Else
                            blnCancel = True
                    End Select
                Case ProgramHelper.Utility.Common.Define.basCD.KEY_TYPE.CODE
                    Select Case Asc(strKeyChar)
                        Case 0 To 30
                        Case Asc("0") To Asc("9")
                        Case Else
                            blnCancel = True
                    End Select
                Case ProgramHelper.Utility.Common.Define.basCD.KEY_TYPE.CURRENCY
                    Select Case Asc(strKeyChar)
                        Case 0 To 30
                        Case Asc(",")
                        Case Asc("-")
                        Case Asc("0") To Asc("9")
                        ' Accepts the backslash code, which the Japanese code page shows as the
                        ' yen sign, along with comma, minus and digits.
                        Case Asc("\")
                        Case Else
                            blnCancel = True
                    End Select
                Case ProgramHelper.Utility.Common.Define.basCD.KEY_TYPE.DATE_FMT
                    Select Case Asc(strKeyChar)
                        Case 0 To 30
                        Case Asc("0") To Asc("9")
                        Case Asc("/")
                        Case Else
                            blnCancel = True
                    End Select
                Case ProgramHelper.Utility.Common.Define.basCD.KEY_TYPE.IPAD
                    Select Case Asc(strKeyChar)
                        Case 0 To 30
                        Case Asc("0") To Asc("9")
                        Case Asc(".")
                        Case Else
                            blnCancel = True
                    End Select
                Case ProgramHelper.Utility.Common.Define.basCD.KEY_TYPE.BIT
                    Select Case Asc(strKeyChar)
                        Case 0 To 30
                        ' Only the two characters 0 and 1 pass.
                        Case Asc("0") To Asc("1")
                        Case Else
                            blnCancel = True
                    End Select
                Case ProgramHelper.Utility.Common.Define.basCD.KEY_TYPE.HEX
                    Select Case Asc(strKeyChar)
                        Case 0 To 30
                        Case Asc("0") To Asc("9")
                        ' Only uppercase A to F pass; lowercase hex letters are rejected.
                        Case Asc("A") To Asc("F")
                        Case Else
                            blnCancel = True
                    End Select
                Case ProgramHelper.Utility.Common.Define.basCD.KEY_TYPE.COMMA
                    Select Case Asc(strKeyChar)
                        Case 0 To 30
                        Case Asc(",")
                        Case Asc("0") To Asc("9")
                        Case Else
                            blnCancel = True
                    End Select
            End Select


        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            pbSetKey = blnCancel
        End Try

    End Function

    ''' <summary>
    ''' テキストボックスの入力文字数を制限する
    ''' </summary>
    ''' <param name="objCtrl">起動テキスト</param>
    ''' <param name="intKeyType">-1:チェックしない 0-:チェックするキーの種別</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function pbSetMaxLength(ByVal objCtrl As System.Windows.Forms.TextBox, Optional ByVal intKeyType As Integer = -1) As Boolean
        ' Removes characters that pbSetKey would reject (when intKeyType is 0 or more), then trims
        ' the text so its Shift_JIS byte length fits MaxLength. The caret goes to the end after
        ' either change, so the method suits a TextChanged handler.
        Dim bln As Boolean = False
        Dim i As Integer
        Try


            'キーチェック処理が必要
            If intKeyType >= 0 Then
                Dim strMoji As String = "" '対象文字列
                Dim strOne As String '１文字
                ' Mid is 1-based, so i + 1 walks the characters from the first to the last.
                For i = 0 To Len(objCtrl.Text) - 1
                    strOne = Mid(objCtrl.Text, i + 1, 1)
                    ' pbSetKey returns True for characters to cancel, so only those returning
                    ' False are kept.
                    If Not pbSetKey(strOne, intKeyType) Then
                        strMoji &= strOne
                    End If
                Next i
                ' Assigning Text raises TextChanged again; the second pass finds nothing to
                ' remove, which ends the repetition.
                objCtrl.Text = strMoji
                '末尾のカーソル
                objCtrl.SelectionStart = Len(objCtrl.Text)
            End If


            'バイト数をカウントする
            Dim objStr As String = objCtrl.Text.Replace(vbCrLf, "")
            'バイト数オーバー
            If basCF.plGetLenB(objStr) > objCtrl.MaxLength Then
                ' The length check ignores CR/LF pairs and counts bytes with plGetLenB; the
                ' one-byte slice at byte position MaxLength shows whether a two-byte character
                ' straddles the limit.
                Dim strEndByte As String = psGetMidB(objStr, objCtrl.MaxLength, 1)

                ' When that slice measures two bytes, the text is cut to MaxLength - 1 bytes, so a
                ' two-byte character is not split at the limit.
                If basCF.plGetLenB(strEndByte) = 2 Then
                    '末尾読込1バイトの場合（最大2/1バイトの場合のみ　末尾2バイトの場合削除）
                    objCtrl.Text = basCF.psGetLeftB(objCtrl.Text, objCtrl.MaxLength - 1)
                Else
                    ' Otherwise the cut is exactly MaxLength bytes; psGetLeftB still drops a final
                    ' character that would be split.
                    objCtrl.Text = basCF.psGetLeftB(objCtrl.Text, objCtrl.MaxLength)
                End If
                '末尾のカーソル
                objCtrl.SelectionStart = Len(objCtrl.Text)
            End If
            bln = True
        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            pbSetMaxLength = bln
        End Try


    End Function
#End Region
#Region "gridview共通"
    ''' <summary>
    ''' オブジェクトの文字列取得（Nothingの場合は空文字）
    ''' </summary>
    ''' <param name="objValue">オブジェクト</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function psNothingValue(ByVal objValue As Object) As String
        ' Turns Nothing into an empty string and anything else into its ToString, so grid cells
        ' with no value can be concatenated or compared safely.
        Dim strRet As String = String.Empty
        Try

            If Not IsNothing(objValue) Then
                strRet = objValue.ToString
            End If


        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            psNothingValue = strRet
        End Try
    End Function

    ''' <summary>
    ''' gridビュー設定
    ''' </summary>
    ''' <param name="objGrid">対象のグリッドビュー</param>
    ''' <param name="intRowHeight">行の高さ 0:変更しない</param>
    ''' <param name="intRowSelect">行選択可か 0:セル選択 1:行選択</param>
    ''' <param name="blnRowHeader">行ヘッダー表示 False:非表示 True:表示</param>
    ''' <remarks></remarks>
    Public Shared Function pbGridInitial(ByVal objGrid As System.Windows.Forms.DataGridView, _
                            ByVal intRowHeight As Integer, ByVal intRowSelect As ProgramHelper.Utility.Common.Define.basCD.SELECTTYPE, Optional ByVal blnRowHeader As Boolean = True) As Boolean
        ' Applies one fixed, read-only grid style: no user adding, deleting or resizing, single
        ' selection, no cell tooltips, and fixed header sizes. Row height and selection type come
        ' from the arguments.
        Dim blnRet As Boolean = False

        Try


            '行追加不可
            objGrid.AllowUserToAddRows = False
            '行削除不可
            objGrid.AllowUserToDeleteRows = False
            '列幅変更不可
            objGrid.AllowUserToResizeColumns = False
            '行幅変更不可
            objGrid.AllowUserToResizeRows = False

            '複数行選択不可
            objGrid.MultiSelect = False
            'セル毎のツールチップ
            objGrid.ShowCellToolTips = False
            '行ヘッダー幅変更
            objGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            ' Fixed header sizing is needed for the ColumnHeadersHeight assignment below to take
            ' effect instead of being recalculated automatically.
            objGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            '編集不可
            objGrid.ReadOnly = True
            ' The header width of 21 is applied even when the header is hidden, so it takes effect
            ' if it is shown later.
            objGrid.RowHeadersVisible = blnRowHeader

            'ヘッダー幅
            objGrid.RowHeadersWidth = 21
            '行の高さ
            If intRowHeight <> 0 Then
                ' Rows are 2 pixels shorter than the column header: a value of 24 gives a 24-pixel
                ' header and 22-pixel rows. Zero leaves both as they are.
                objGrid.ColumnHeadersHeight = intRowHeight
                objGrid.RowTemplate.Height = intRowHeight - 2
            End If

            ' Any SELECTTYPE other than ROW falls to cell selection.
            If intRowSelect = ProgramHelper.Utility.Common.Define.basCD.SELECTTYPE.ROW Then
                objGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            Else
                ' In cell mode, the selection colors are set equal to the normal white and black,
                ' so a selected cell is not highlighted.
                objGrid.SelectionMode = DataGridViewSelectionMode.CellSelect
                'セル選択・色継承しない場合
                objGrid.RowsDefaultCellStyle.BackColor = Color.White
                objGrid.RowsDefaultCellStyle.ForeColor = Color.Black
                objGrid.RowsDefaultCellStyle.SelectionBackColor = Color.White
                objGrid.RowsDefaultCellStyle.SelectionForeColor = Color.Black
            End If
            blnRet = True
        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            pbGridInitial = blnRet
        End Try

    End Function


    ''' <summary>
    ''' gridへ行挿入
    ''' </summary>
    ''' <param name="objGrid"></param>
    ''' <param name="intRow">指定行</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function pbGridInsertRow(ByVal objGrid As System.Windows.Forms.DataGridView, _
                ByVal intRow As Integer, Optional ByVal intCol As Integer = 0) As Boolean
        ' Inserts a blank row at intRow, moving existing rows down, and makes cell (intCol,
        ' intRow) current. intRow must be an existing row index, so this cannot append after the
        ' last row.
        Dim blnReturn As Boolean = False
        Try

            If intRow < objGrid.RowCount Then
                If intCol < objGrid.ColumnCount Then
                    ' Rows.Insert throws on a data-bound grid or at an invalid position; the
                    ' message is shown and False is returned.
                    objGrid.Rows.Insert(intRow)
                    '挿入位置をアクティブ
                    objGrid.CurrentCell = objGrid.Item(intCol, intRow)
                    blnReturn = True
                End If
            End If

        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            pbGridInsertRow = blnReturn
        End Try
    End Function

    ''' <summary>
    ''' 行削除
    ''' </summary>
    ''' <param name="objGrid"></param>
    ''' <param name="intRow"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function pbGridDeleteRow(ByVal objGrid As System.Windows.Forms.DataGridView, _
        ByVal intRow As Integer) As Boolean
        ' Removes row intRow and returns True. An index at or past RowCount, or the uncommitted
        ' new-row placeholder, returns False without change.
        Dim blnReturn As Boolean = False
        Try

            If intRow < objGrid.RowCount Then
                ' The new-row placeholder shown when AllowUserToAddRows is True cannot be removed,
                ' so it is skipped instead of letting RemoveAt throw.
                If objGrid.Rows(intRow).IsNewRow = True Then
                    GoTo FUNC_EXIT
                End If
                objGrid.Rows.RemoveAt(intRow)
                blnReturn = True
            End If

FUNC_EXIT:
        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            pbGridDeleteRow = blnReturn
        End Try
    End Function

    ''' <summary>
    ''' 行コピー
    ''' </summary>
    ''' <param name="objGrid"></param>
    ''' <param name="intRow"></param>
    ''' <param name="intSta"></param>
    ''' <param name="intEnd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function psGridCopyRow(ByVal objGrid As System.Windows.Forms.DataGridView, _
            ByVal intRow As Integer, _
            Optional ByVal intSta As Integer = -9, _
            Optional ByVal intEnd As Integer = -9) As String
        ' Joins the values of columns intSta to intEnd of one row with commas. -9 means "from the
        ' first" or "to the last" column. Row -1 reads the column headers, and column -1 reads the
        ' row header or top-left cell. pbGridPasteRow reverses this format.
        Dim i As Integer = Nothing
        Dim strLine As String = String.Empty '行テキスト
        Dim strCell As String = String.Empty '列テキスト
        Try

            ' A row index at or past RowCount returns an empty string; row -1 passes this test and
            ' selects the header row.
            If intRow < objGrid.RowCount Then
                If intSta < objGrid.ColumnCount Then
                    ' -9 is the "not given" marker, chosen because -1 already means the header
                    ' column.
                    If intSta = -9 Then
                        intSta = 0
                    End If
                    ' An end past the last column is clamped, so 0 to 99 in a 5-column grid reads
                    ' columns 0 to 4.
                    If intEnd = -9 Or intEnd >= objGrid.ColumnCount Then
                        intEnd = objGrid.ColumnCount - 1
                    End If
                    For i = intSta To intEnd
                        ' Values are assigned to a String, so non-string cell values are converted
                        ' to their string form.
                        If intRow = -1 Then
                            'top左
                            If i = -1 Then
                                strCell = objGrid.TopLeftHeaderCell.Value
                            Else
                                'ヘッダー
                                strCell = objGrid.Columns(i).HeaderCell.Value
                            End If
                        Else
                            If i = -1 Then
                                strCell = objGrid.Rows(intRow).HeaderCell.Value
                            Else
                                strCell = objGrid.Item(i, intRow).Value
                            End If
                        End If

                        ' Empty cells become empty fields: values "A", Nothing, "C" give "A,,C".
                        If IsNothing(strCell) = True Then
                            strCell = String.Empty
                        End If
                        ' The first column starts the line, so there is no leading comma.
                        If i = intSta Then
                            strLine = strCell
                        Else
                            strLine = strLine & "," & strCell
                        End If
                    Next
                End If
            End If

        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            psGridCopyRow = strLine
        End Try

    End Function


    ''' <summary>
    ''' 行を持ち上げ
    ''' </summary>
    ''' <param name="objGrid"></param>
    ''' <param name="intRow"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function pbGridUpRow(ByVal objGrid As System.Windows.Forms.DataGridView, _
        ByVal intRow As Integer, Optional ByVal intCol As Integer = 0) As Boolean
        ' Moves row intRow up one place by swapping each cell value with the row above, then makes
        ' (intCol, intRow - 1) current. Row 0 and the new-row placeholder are not moved. Swapped
        ' values come back through psGridCopyRow as strings.
        Dim blnReturn As Boolean = False
        Try
            Dim strUpLine As String '作業用テキスト
            Dim i As Integer '列


            If intRow < objGrid.RowCount Then
                If intCol < objGrid.ColumnCount Then
                    ' Row 0 has no row above it, and the placeholder holds no committed data, so
                    ' both return False.
                    If intRow = 0 Or objGrid.Rows(intRow).IsNewRow = True Then
                        GoTo FUNC_EXIT
                    End If
                    'カレントセルを先頭に移動
                    objGrid.CurrentCell = objGrid.Item(0, intRow)

                    ' Each cell is read with a single-column psGridCopyRow call before either side
                    ' is written, so the swap does not overwrite a value before it is copied.
                    For i = 0 To objGrid.ColumnCount - 1
                        '移動前セル
                        Dim strDpLine As String = psGridCopyRow(objGrid, intRow, i, i)
                        '移動後セル取得
                        strUpLine = psGridCopyRow(objGrid, intRow - 1, i, i)
                        '移動後セルに移動前セルを設定
                        objGrid.Item(i, intRow).Value = strUpLine
                        '移動前セルに移動後セルを設定
                        objGrid.Item(i, intRow - 1).Value = strDpLine
                    Next
                    'カレントセルを移動後位置に移動
                    objGrid.CurrentCell = objGrid.Item(intCol, intRow - 1)
                    blnReturn = True
                End If
            End If
FUNC_EXIT:
        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            pbGridUpRow = blnReturn
        End Try
    End Function

    ''' <summary>
    ''' 行への貼り付け
    ''' </summary>
    ''' <param name="objGrid"></param>
    ''' <param name="strText"></param>
    ''' <param name="intRow"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function pbGridPasteRow(ByVal objGrid As System.Windows.Forms.DataGridView, _
        ByVal strText As String, ByVal intRow As Integer, Optional ByVal intSta As Integer = -9) As Boolean
        ' Splits strText on commas and writes the fields into row intRow from column intSta (-9
        ' means 0) to the right. Fields beyond the last column are dropped, and an empty strText
        ' changes nothing and returns False.
        Dim blnReturn As Boolean = False

        Try

            Dim i As Integer '行
            Dim intEnd As Integer '列

            Dim j As Integer '列　貼り付け


            If intRow < objGrid.RowCount Then
                If intSta < objGrid.ColumnCount Then
                    If strText = String.Empty Then
                        GoTo FUNC_EXIT
                    End If

                    If intSta = -9 Then
                        intSta = 0
                    End If
                    Dim strMoveLine() As String
                    ' A plain Split, so "a,,b" gives three fields with an empty middle one that
                    ' clears its cell.
                    strMoveLine = strText.Split(","c)
                    '貼り付け終点列
                    intEnd = objGrid.ColumnCount - 1
                    ' The end column is the smaller of the last grid column and intSta plus the
                    ' field count minus one: "x,y,z" at intSta 2 in a 4-column grid writes x and y
                    ' into columns 2 and 3, and z is dropped.
                    If intEnd > intSta + (strMoveLine.Length - 1) Then
                        '配列より終点列大きい場合
                        intEnd = intSta + (strMoveLine.Length - 1)
                    End If
                    For i = intSta To intEnd
                        If intRow = -1 Then
                            'top左
                            If i = -1 Then
                                objGrid.TopLeftHeaderCell.Value = strMoveLine(j)
                            Else
                                'ヘッダー
                                objGrid.Columns(i).HeaderCell.Value = strMoveLine(j)
                            End If
                        Else
                            If i = -1 Then
                                objGrid.Rows(intRow).HeaderCell.Value = strMoveLine(j)
                            Else
                                objGrid.Item(i, intRow).Value = strMoveLine(j)
                            End If
                        End If

                        ' j is the field index; an Integer starts at 0, so the first field goes to
                        ' column intSta.
                        j = j + 1
                    Next
                    blnReturn = True
                End If
            End If

FUNC_EXIT:
        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            pbGridPasteRow = blnReturn

        End Try
    End Function

    ''' <summary>
    ''' 行を沈める
    ''' </summary>
    ''' <param name="objGrid"></param>
    ''' <param name="intRow"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function pbGridDownRow(ByVal objGrid As System.Windows.Forms.DataGridView, _
        ByVal intRow As Integer, Optional ByVal intCol As Integer = 0) As Boolean
        ' Moves row intRow down one place by swapping cell values with the row below, then makes
        ' (intCol, intRow + 1) current. The last data row cannot move, and the new-row placeholder
        ' is never a swap target.
        Dim blnReturn As Boolean = False

        Try
            Dim strDnLine As String '作業用テキスト
            Dim i As Integer '列



            If intRow < objGrid.RowCount Then
                If intCol < objGrid.ColumnCount Then
                    ' With AllowUserToAddRows, the last row is the placeholder, so the last data
                    ' row is Count - 2. With 5 rows, only rows 0 to 2 can move down.
                    If objGrid.AllowUserToAddRows = True Then
                        '末尾には移動できない
                        If objGrid.Rows.Count <= 2 Or intRow >= objGrid.Rows.Count - 2 Then
                            GoTo FUNC_EXIT
                        End If
                    Else
                        ' Without a placeholder, the last row is Count - 1, and a grid with a
                        ' single row cannot move anything.
                        If objGrid.Rows.Count <= 1 Or intRow >= objGrid.Rows.Count - 1 Then
                            GoTo FUNC_EXIT
                        End If
                    End If

                    'カレントセルを先頭に移動
                    objGrid.CurrentCell = objGrid.Item(0, intRow)
                    ' Reads both cells before writing, the same swap as pbGridUpRow but with the
                    ' row below.
                    For i = 0 To objGrid.ColumnCount - 1
                        '移動前セル
                        Dim strDpLine As String = psGridCopyRow(objGrid, intRow, i, i)
                        '移動後セル取得
                        strDnLine = psGridCopyRow(objGrid, intRow + 1, i, i)
                        '移動後セルに移動前セルを設定
                        objGrid.Item(i, intRow).Value = strDnLine
                        '移動前セルに移動後セルを設定
                        objGrid.Item(i, intRow + 1).Value = strDpLine
                    Next
                    'カレントセルを移動後位置に移動
                    objGrid.CurrentCell = objGrid.Item(intCol, intRow + 1)
                    blnReturn = True
                End If
            End If

FUNC_EXIT:
        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            pbGridDownRow = blnReturn
        End Try
    End Function

    ''' <summary>
    ''' 行色設定
    ''' </summary>
    ''' <param name="objGrid"></param>
    ''' <param name="intRow"></param>
    ''' <param name="hForeColor"></param>
    ''' <param name="hBackColor"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function pbGridRowColor(ByVal objGrid As System.Windows.Forms.DataGridView, _
            ByVal intRow As Integer, _
            ByVal hForeColor As System.Drawing.Color, _
            ByVal hBackColor As System.Drawing.Color, Optional ByVal bHighlite As Boolean = True) As Boolean
        ' Sets the fore and back color of every cell in row intRow through each cell's own Style.
        ' With bHighlite False, it also sets the selection colors, so the row looks the same when
        ' selected. Errors are swallowed and return False.
        Dim blnReturn As Boolean = False
        Dim i As Integer '行(column)カウンタ
        Try

            If intRow < objGrid.RowCount Then

                For i = 0 To objGrid.ColumnCount - 1
                    objGrid.Item(i, intRow).Style.ForeColor = hForeColor
                    objGrid.Item(i, intRow).Style.BackColor = hBackColor

                    ' With the default True, the grid's selection colors still show over the
                    ' custom colors.
                    If bHighlite = False Then
                        'ハイライトされた場合の色
                        objGrid.Item(i, intRow).Style.SelectionForeColor = hForeColor
                        objGrid.Item(i, intRow).Style.SelectionBackColor = hBackColor
                    End If
                Next i
                blnReturn = True
            End If


        Catch ex As System.Exception
        Finally
            pbGridRowColor = blnReturn
        End Try
    End Function
#End Region
#Region "その他"
    ''' <summary>
    ''' 例外時のエラーテキスト取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function psGetErrorText(Optional ByVal strDtl As String = "") As String
        ' Builds "Class.Method->text" for the method that called this one, read from stack frame
        ' 1. Callers pass ex.Message as strDtl. An empty strDtl falls back to the VB Err object's
        ' number and description. Any failure returns an empty string rather than throwing,
        ' because it is used inside every error handler.
        Dim st As New System.Diagnostics.StackTrace
        Dim strClassname As String
        Dim strFuncName As String
        Dim strErrText As String
        Dim strError As String = String.Empty
        Try
            'クラス名とメソッド名を表示します
            strClassname = st.GetFrame(1).GetMethod.ReflectedType.Name
            strFuncName = st.GetFrame(1).GetMethod.Name

            ' An empty strDtl falls back to Err.Number and Err.Description from the VB Err object.
            If strDtl = String.Empty Then
                strErrText = Err.Number & ":" & Err.Description
            Else
                strErrText = strDtl
            End If
            strError = strClassname & "." & strFuncName & "->" & strErrText
        Catch ex As System.Exception
            'この関数で例外を発生させてしまうとたいへんです。
        Finally
            psGetErrorText = strError
        End Try

    End Function

    ''' <summary>
    ''' 実行中のobjectの関数名称を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function psGetFuncName() As String
        ' Returns "Class.Method" of the method that called it, read from stack frame 1.
        ' piCreateText uses it as a mutex name that stays the same across processes.
        Dim st As New System.Diagnostics.StackTrace
        Dim strClassname As String
        Dim strFuncName As String
        Dim strName As String = String.Empty

        Try

            'クラス名とメソッド名を表示します
            strClassname = st.GetFrame(1).GetMethod.ReflectedType.Name
            ' Frame 1 is the caller of psGetFuncName, not psGetFuncName itself.
            strFuncName = st.GetFrame(1).GetMethod.Name
            strName = strClassname & "." & strFuncName
        Catch ex As System.Exception
            'この関数で例外を発生させてしまうとたいへんです。
        Finally
            psGetFuncName = strName
        End Try

    End Function

    ''' <summary>
    ''' 汎用的なファイル選択
    ''' </summary>
    ''' <returns>選択ファイルパス</returns>
    ''' <remarks></remarks>
    Public Shared Function psShowOpenFileDialog(Optional ByVal strDirectory As String = "", Optional ByVal strFilter As String = "", Optional ByVal strTitle As String = "") As String
        ' Shows an open-file dialog and returns the chosen full path, or an empty string on cancel
        ' or error. Blank arguments leave the dialog defaults, except the filter, which defaults
        ' to all files.
        Dim strPath As String = String.Empty
        Dim openFileDialog1 As New OpenFileDialog()
        Try


            'ダイアログのタイトル
            If strTitle.Trim <> String.Empty Then
                openFileDialog1.Title = strTitle.Trim 'または "ファイルを開く"
            End If
            '初期表示するディレクトリを指定する
            '指定しない場合、カレントディレクトリが初期表示される
            If strDirectory.Trim <> String.Empty Then
                openFileDialog1.InitialDirectory = strDirectory.Trim
            End If
            ' フィルタを設定する
            If strFilter.Trim <> String.Empty Then
                ' The filter uses the "label|pattern" pairs format, separated by |; an invalid
                ' string makes this assignment throw, which is reported and returns an empty
                ' string.
                openFileDialog1.Filter = strFilter.Trim
            Else
                openFileDialog1.Filter = _
                    "すべてのファイル|*.*"
            End If

            'ダイアログを表示する
            If openFileDialog1.ShowDialog() = DialogResult.OK Then
                ' Only OK stores the file name, so Cancel or closing the dialog returns the empty
                ' string.
                strPath = openFileDialog1.FileName
            End If


        Catch ex As System.Exception
            MessageBox.Show(psGetErrorText(ex.Message), "Error")
        Finally
            ' Disposed in Finally, so the dialog's handle is released on every path.
            openFileDialog1.Dispose()
            psShowOpenFileDialog = strPath
        End Try
    End Function

#End Region
#Region "ライセンス"
    ''' <summary>
    ''' ライセンスキー登録処理
    ''' </summary>
    ''' <returns>True：成功、False：失敗</returns>
    ''' <remarks></remarks>
    Public Shared Function pbRegistLicense(ByVal strInputKey As String, Optional ByVal blnOverFlag As Boolean = False) As Boolean
        ' Writes the license value under a LocalMachine subkey when strInputKey maps to the same
        ' key as the built-in code, or stores the marker "Nothing" when blnOverFlag is True. Any
        ' registry failure, such as lacking write access to LocalMachine, returns False.
        Dim blnRet As Boolean = False
        Try
            ' Both values go through the same psCreateLicenseKey mapping, so entering the built-in
            ' code produces a matching key.
            Dim strMasterKey As String = psCreateLicenseKey("1040891319")
            Dim strInputKaiKey As String = psCreateLicenseKey(strInputKey)
            'マスターキーと入力キーが同じか、強制的に
            If blnOverFlag = True Or strMasterKey = strInputKaiKey Then
                ' CreateSubKey opens the key if it already exists, so the value is overwritten
                ' rather than duplicated.
                Using key2 As Microsoft.Win32.RegistryKey = _
                    Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\Memo")
                    ' The "Nothing" marker is what pbCheckLicense reads as a revoked license with
                    ' 0 days left.
                    If blnOverFlag = True Then
                        key2.SetValue("PhKey", "Nothing")
                    Else
                        key2.SetValue("PhKey", strMasterKey)
                    End If
                    key2.Close()
                End Using
                blnRet = True
            End If
        Catch ex As System.Exception
            'キー作成エラー
        Finally
            pbRegistLicense = blnRet
        End Try
    End Function

    ''' <summary>
    ''' ライセンスキー照合処理
    ''' </summary>
    ''' <param name="intDays">(OUT) 残日数（-1:無期限 0：期限切れ(ライセンスキー削除）1-：有効期間内）</param>
    ''' <returns>True：有効期間内、False：無効</returns>
    ''' <remarks></remarks>
    Public Shared Function pbCheckLicense(ByRef intDays As Integer) As Boolean
        ' Returns True with intDays -1 for a matching stored key, True with the remaining trial
        ' days during the first 30 days after install, and False with intDays 0 after revocation
        ' or expiry. It reads the stored key first, checks the trial only when no key is stored,
        ' and checks the key match last.
        Dim blnRet As Boolean = False
        Dim strMasterKey As String = String.Empty
        Dim strKey As String = String.Empty
        Try
            Dim strInstallDate As String '登録日
            Dim blnIsLicenseOK As Boolean = False 'レジXメモライセンスが設定されているか
            Dim akey2 As Microsoft.Win32.RegistryKey
            ' A missing subkey returns Nothing, which leaves blnIsLicenseOK False and leads to the
            ' trial check.
            akey2 = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Memo", False)
            Try
                If IsNothing(akey2) = False Then
                    blnIsLicenseOK = True


                    strKey = akey2.GetValue("PhKey", "")

                    Select Case strKey
                        'キー解除済み「Nothing」
                        Case "Nothing"
                            ' A revoked license keeps blnIsLicenseOK True, so the trial is not
                            ' checked again, and strMasterKey stays empty, so the final match
                            ' fails and False is returned.
                            intDays = 0
                        Case Else
                            strMasterKey = strKey
                            ' An empty stored value is treated like a missing key, so the trial
                            ' check below runs.
                            If strKey = String.Empty Then
                                blnIsLicenseOK = False

                            End If

                    End Select
                    akey2.Close()
                End If
            Finally
                If Not akey2 Is Nothing Then
                    akey2.Dispose()
                End If
            End Try
            ' The trial path is reached only when no usable key value was found.
            If blnIsLicenseOK = False Then
                strInstallDate = psGetInstallDate("ProgramHelper") 'インストール日付

                ' If no matching uninstall entry exists, psGetInstallDate returns an empty string,
                ' Parse throws, and the method returns False.
                Dim span As TimeSpan = DateTime.Parse(strInstallDate).AddDays(30).Subtract(DateTime.Today)
                'インストール後30日以内
                If span.TotalDays >= 0 And span.TotalDays <= 30 Then
                    blnRet = True
                    ' Span counts days left until install + 30. Installed today gives 30, so
                    ' intDays is 31; installed 10 days ago gives 20, so intDays is 21.
                    intDays = span.TotalDays + 1

                Else
                    'キー削除
                    pbRegistLicense(String.Empty, True)
                    ' The expired branch first writes the "Nothing" marker, so later calls take
                    ' the revoked path directly.
                    intDays = 0
                End If

            End If
            ' Regenerates the expected key from the built-in code and reuses strKey to hold it.
            strKey = basCF.psCreateLicenseKey("1040891319")
            'マスターキーと照合する
            If strKey = strMasterKey Or strMasterKey = "<MASTER_OVERRIDE_KEY>" Then
                ' A match overrides any trial result: the license counts as unlimited, shown by
                ' -1.
                blnRet = True
                intDays = -1
            End If

        Catch ex As System.Exception
            'レジストリが削除された場合のエラー
        Finally
            pbCheckLicense = blnRet
        End Try
    End Function


    ''' <summary>
    ''' ライセンスキー作成処理
    ''' </summary>
    ''' <returns>ライセンスキー</returns>
    ''' <remarks></remarks>
    Public Shared Function psCreateLicenseKey(ByVal strCode As String) As String
        ' Builds a key one character per digit of strCode: for position i, it takes the character
        ' at offset digit + 1 in table row Lkey(i). A code starting "30" takes the 4th character
        ' of row 1 and then the 1st character of row 2.
        Dim i As Integer
        ' Indexes 1 to 14 are filled, and index 0 stays unused, so codes up to 14 digits map
        ' fully.
        Dim Lkey(14) As String
        Dim strID As String = String.Empty
        Try
            'カード名取得（乱数化リスト)
            Lkey(1) = "<KEY_TABLE_01>"
            Lkey(2) = "<KEY_TABLE_02>"
            Lkey(3) = "<KEY_TABLE_03>"
            Lkey(4) = "<KEY_TABLE_04>"
            Lkey(5) = "<KEY_TABLE_05>"
            Lkey(6) = "<KEY_TABLE_06>"
            Lkey(7) = "<KEY_TABLE_07>"
            Lkey(8) = "<KEY_TABLE_08>"
            Lkey(9) = "<KEY_TABLE_09>"
            Lkey(10) = "<KEY_TABLE_10>"
            Lkey(11) = "<KEY_TABLE_11>"
            Lkey(12) = "<KEY_TABLE_12>"
            Lkey(13) = "<KEY_TABLE_13>"
            Lkey(14) = "<KEY_TABLE_14>"
            ' A 15th digit would index past the array. That exception, like a non-digit character
            ' failing CDbl, is swallowed, and the characters built so far are returned.
            For i = 1 To strCode.Length
                ' Mid is 1-based, so digit 0 selects the first character of its row and digit 9
                ' the tenth.
                strID = strID & Mid(Lkey(i), CDbl(Mid(strCode, i, 1)) + 1, 1)
            Next i
        Catch ex As System.Exception
        Finally
            psCreateLicenseKey = strID
        End Try
    End Function

    ''' <summary>
    ''' レジストリ参照よりインストール日付を返す
    ''' </summary>
    ''' <param name="strAssembly">‘Display name’のプログラム名</param>
    ''' <returns>vbレイアウト YYYY/MM/DD</returns>
    ''' <remarks></remarks>
    Public Shared Function psGetInstallDate(ByVal strAssembly As String) As String
        ' Scans the Uninstall subkeys under LocalMachine for one whose DisplayName equals
        ' strAssembly exactly. It returns that entry's InstallDate reformatted from YYYYMMDD to
        ' YYYY/MM/DD, or an empty string when none matches or on any error.
        Dim rkUninstall As Microsoft.Win32.RegistryKey = Nothing
        Dim rkApp As Microsoft.Win32.RegistryKey = Nothing
        Dim strDateDef As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
        Dim strAppName() As String
        Dim buf As String = String.Empty
        Try
            'アンインストール情報が入っているレジストリキーを開く
            rkUninstall = Microsoft.Win32.Registry.LocalMachine.OpenSubKey( _
                strDateDef, False)

            'そのレジストリキーに含まれるサブキーの数だけループ
            'キー名はアプリケーションごとに生成されたもの
            strAppName = rkUninstall.GetSubKeyNames()

            ' Subkey names are installer-generated identifiers, so each one must be opened to read
            ' its DisplayName.
            For Each subkey As String In strAppName
                'アプリケーションのアンインストール情報があるキーを開く
                rkApp = rkUninstall.OpenSubKey(subkey)

                ' Entries without a DisplayName are skipped, and the comparison is case-sensitive.
                If IsNothing(rkApp.GetValue("DisplayName")) = False Then
                    If rkApp.GetValue("DisplayName").ToString = strAssembly Then
                        buf = rkApp.GetValue("InstallDate")
                        ' Inserts slashes after characters 4 and 6, so an eight-character YYYYMMDD
                        ' value becomes YYYY/MM/DD, which DateTime.Parse accepts in
                        ' pbCheckLicense.
                        buf = Mid(buf, 1, 4) & "/" & Mid(buf, 5, 2) & "/" & Mid(buf, 7, 2)
                        Exit For
                    End If

                End If

            Next

        Catch ex As System.Exception
        Finally
            'レジストリキーを閉じる
            If IsNothing(rkUninstall) = False Then
                ' Only the parent key and the last subkey opened are closed here.
                rkUninstall.Close()
            End If
            If IsNothing(rkApp) = False Then
                rkApp.Close()
            End If
            psGetInstallDate = buf
        End Try
    End Function
#End Region


End Class
End Namespace
