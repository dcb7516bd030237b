' Shared constants: enums for restricted key-input kinds and selection mode, single-letter
' alignment strings, negative error codes and license settings, all read directly with no state or
' call order.
Namespace Utility.Common.Define
    ''' <summary>
    ''' 定数定義クラス
    ''' </summary>
    Public Class basCD
        ' キー制限された入力の種類
        Public Enum KEY_TYPE
            ''' <summary>
            ''' KANA implicitly gets 0 and each later member counts up by one, so inserting or
            ''' reordering members shifts the numbers of all that follow.
            ''' </summary>
            KANA            ' カナ
            POST            ' 郵便番号
            TEL             ' 電話番号
            CODE            ' 商品コード
            CURRENCY        ' 通貨
            DATE_FMT        ' 日付型
            IPAD
            BIT             ' バイナリ
            HEX             ' 16進数
            ''' <summary>
            ''' COMMA is a separate value from CURRENCY despite sharing the same comment.
            ''' </summary>
            COMMA           ' 通貨
        End Enum

        ' 選択タイプ
        Public Enum SELECTTYPE
            CELL = 0        ' セル選択
            ROW = 1         ' 行選択
        End Enum

        Public Const ALIGN_L As String = "L"
        Public Const ALIGN_C As String = "C"
        Public Const ALIGN_R As String = "R"

        ''' <summary>
        ''' These integers equal SELECTTYPE.CELL and SELECTTYPE.ROW, so the two stay interchangeable
        ''' only while both are changed together.
        ''' </summary>
        Public Const SELECT_CELL As Integer = 0
        Public Const SELECT_ROW As Integer = 1

        ''' <summary>スクリプトファイル未設定</summary>
        Public Const ERR_SRC_FILE_NOTHING As Integer = -1
        ''' <summary>コピー先ファイルが存在する</summary>
        Public Const ERR_TGT_FILE_EXISTS As Integer = -2
        ''' <summary>ドライブが存在しない</summary>
        Public Const ERR_DRIVE_NOTHING As Integer = -3
        ''' <summary>ファイル読み取り専用</summary>
        Public Const ERR_FILE_READONLY As Integer = -4

        Public Const LICENSE_ASSEMBLY As String = "ProgramHelper"                           ' ライセンス
        Public Const LICENSE_KEY_NAME As String = "PhKey"
        Public Const LICENSE_KEY As String = "1040891319"
        Public Const LICENSE_DAY As Integer = 30                                            ' 猶予日数

    End Class
End Namespace
