' Program-wide definitions kept in one class: enums giving grid column positions and history
' kinds, constants for file names, limits, a text extension and a row height, a structure for
' system settings, and shared fields holding one copy of that state for the whole process. No
' logic runs here, so the shared fields stay Nothing or False until assigned elsewhere.
Namespace Utility.Private.Define
Public Class basPD
    '*************************************************************************************************
    '*  Public Define
    '*************************************************************************************************
    Public Enum GRID_ITEM
        ''' <summary>
        ''' Later members take the next integers, so NAME is 1, CMNT 2 and FILE 3; reordering them
        ''' changes those values.
        ''' </summary>
        KIND = 0    '種別
        NAME        '名称
        CMNT        '備考
        FILE        'ファイル
    End Enum

    Public Enum HISTKIND
        [NOW] = 0
        FIX
    End Enum

    '*************************************************************************************************
    '*  Public Const
    '*************************************************************************************************
    Public Const SYSTEMINI = "System.ini"
    Public Const DOCUMTDAT = "Document.dat"
    Public Const DMAX_LANG = 9
    Public Const DMAX_KIND = 9
    Public Const KAKU_TXT = ".txt"
    Public Const GRID_ROW_HEIGHT = 24


    '*************************************************************************************************
    '*  Public Structure
    '*************************************************************************************************
    Public Structure stSystemInfo
        Dim strPgName As String
        Dim intSelect As Integer
        ''' <summary>
        ''' In a new structure this array is Nothing and must be sized before use.
        ''' </summary>
        Dim strPgKind() As String
        Dim intHisKind As Integer
        Dim strHisDate As String
        Dim strHisName As String
    End Structure

    '*************************************************************************************************
    '*  Public Variable
    '*************************************************************************************************
    Public Shared pstrIniFlder As String
    Public Shared pstrDatFlder As String
    ''' <summary>
    ''' The structure is a value type, so changing a copy read from this field leaves the field
    ''' itself unchanged.
    ''' </summary>
    Public Shared ptSystemInfo As stSystemInfo
    Public Shared pblnLicense As Boolean
    '*************************************************************************************************
End Class
End Namespace
