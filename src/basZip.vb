' Wraps two native archive DLLs, zip32j for creating archives and unzip32 for extracting them,
' behind two public functions that return basComm.eRetCode. Each function passes a command line
' and a 2048-character buffer to the DLL. It copies the text the DLL wrote, up to the first null
' character, into rMsg. It then maps the DLL's integer return to ok (zero) or failed (anything
' else). The two functions share no state, so they can be called in any order.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Module basZip

    Private mRetVal As Long '戻り値

    ''' <summary>
    ''' Return code that pZip32J substitutes when the DLL call throws. Because it is nonzero, the
    ''' final check always reports failed for that path.
    ''' </summary>
    Private Const mINFAIL As Integer = -1

    '**************************************************
    '*                                                *
    '* List of Functions available in the Dynamic     *
    '* Link Library (Unzip32.dll)                     *
    '*                                                *
    '**************************************************
    Private Const ISARC_FUNCTION_START As Integer = &H0

    ''' <summary>
    ''' Function identifiers are offsets from ISARC_FUNCTION_START. The offsets are not contiguous:
    ''' after &amp;H8 the next is &amp;H10, after &amp;H1E the next is &amp;H28, and after &amp;H30
    ''' the next is &amp;H39.
    ''' </summary>
    Private Const ISARC As Integer = (ISARC_FUNCTION_START + &H0)
    Private Const ISARC_GET_VERSION As Integer = (ISARC_FUNCTION_START + &H1)
    Private Const ISARC_GET_CURSOR_INTERVAL As Integer = (ISARC_FUNCTION_START + &H2)
    Private Const ISARC_SET_CURSOR_INTERVAL As Integer = (ISARC_FUNCTION_START + &H3)
    Private Const ISARC_GET_BACK_GROUND_MODE As Integer = (ISARC_FUNCTION_START + &H4)
    Private Const ISARC_SET_BACK_GROUND_MODE As Integer = (ISARC_FUNCTION_START + &H5)
    Private Const ISARC_GET_CURSOR_MODE As Integer = (ISARC_FUNCTION_START + &H6)
    Private Const ISARC_SET_CURSOR_MODE As Integer = (ISARC_FUNCTION_START + &H7)
    Private Const ISARC_GET_RUNNING As Integer = (ISARC_FUNCTION_START + &H8)
    Private Const ISARC_CHECK_ARCHIVE As Integer = (ISARC_FUNCTION_START + &H10)
    Private Const ISARC_CONFIG_DIALOG As Integer = (ISARC_FUNCTION_START + &H11)
    Private Const ISARC_GET_FILE_COUNT As Integer = (ISARC_FUNCTION_START + &H12)
    Private Const ISARC_QUERY_FUNCTION_LIST As Integer = (ISARC_FUNCTION_START + &H13)
    Private Const ISARC_HOUT As Integer = (ISARC_FUNCTION_START + &H14)
    Private Const ISARC_STRUCTOUT As Integer = (ISARC_FUNCTION_START + &H15)
    Private Const ISARC_GET_ARC_FILE_INFO As Integer = (ISARC_FUNCTION_START + &H16)
    Private Const ISARC_OPEN_ARCHIVE As Integer = (ISARC_FUNCTION_START + &H17)
    Private Const ISARC_CLOSE_ARCHIVE As Integer = (ISARC_FUNCTION_START + &H18)
    Private Const ISARC_FIND_FIRST As Integer = (ISARC_FUNCTION_START + &H19)
    Private Const ISARC_FIND_NEXT As Integer = (ISARC_FUNCTION_START + &H1A)
    Private Const ISARC_EXTRACT As Integer = (ISARC_FUNCTION_START + &H1B)
    Private Const ISARC_ADD As Integer = (ISARC_FUNCTION_START + &H1C)
    Private Const ISARC_MOVE As Integer = (ISARC_FUNCTION_START + &H1D)
    Private Const ISARC_DELETE As Integer = (ISARC_FUNCTION_START + &H1E)
    Private Const ISARC_GET_ARC_FILE_NAME As Integer = (ISARC_FUNCTION_START + &H28)
    Private Const ISARC_GET_ARC_FILE_SIZE As Integer = (ISARC_FUNCTION_START + &H29)
    Private Const ISARC_GET_ARC_ORIGINAL_SIZE As Integer = (ISARC_FUNCTION_START + &H2A)
    Private Const ISARC_GET_ARC_COMPRESSED_SIZE As Integer = (ISARC_FUNCTION_START + &H2B)
    Private Const ISARC_GET_ARC_RATIO As Integer = (ISARC_FUNCTION_START + &H2C)
    Private Const ISARC_GET_ARC_DATE As Integer = (ISARC_FUNCTION_START + &H2D)
    Private Const ISARC_GET_ARC_TIME As Integer = (ISARC_FUNCTION_START + &H2E)
    Private Const ISARC_GET_ARC_OS_TYPE As Integer = (ISARC_FUNCTION_START + &H2F)
    Private Const ISARC_GET_ARC_IS_SFX_FILE As Integer = (ISARC_FUNCTION_START + &H30)
    Private Const ISARC_GET_FILE_NAME As Integer = (ISARC_FUNCTION_START + &H39)
    Private Const ISARC_GET_ORIGINAL_SIZE As Integer = (ISARC_FUNCTION_START + &H3A)
    Private Const ISARC_GET_COMPRESSED_SIZE As Integer = (ISARC_FUNCTION_START + &H3B)
    Private Const ISARC_GET_RATIO As Integer = (ISARC_FUNCTION_START + &H3C)
    Private Const ISARC_GET_DATE As Integer = (ISARC_FUNCTION_START + &H3D)
    Private Const ISARC_GET_TIME As Integer = (ISARC_FUNCTION_START + &H3E)
    Private Const ISARC_GET_CRC As Integer = (ISARC_FUNCTION_START + &H3F)
    Private Const ISARC_GET_ATTRIBUTE As Integer = (ISARC_FUNCTION_START + &H40)
    Private Const ISARC_GET_OS_TYPE As Integer = (ISARC_FUNCTION_START + &H41)
    Private Const ISARC_GET_METHOD As Integer = (ISARC_FUNCTION_START + &H42)
    Private Const ISARC_GET_WRITE_TIME As Integer = (ISARC_FUNCTION_START + &H43)
    Private Const ISARC_GET_CREATE_TIME As Integer = (ISARC_FUNCTION_START + &H44)
    Private Const ISARC_GET_ACCESS_TIME As Integer = (ISARC_FUNCTION_START + &H45)

    ''' <summary>
    ''' Equals the ISARC_GET_ACCESS_TIME offset, so it marks the last identifier inclusively.
    ''' Because of the gaps, not every value between START and END is an assigned identifier.
    ''' </summary>
    Private Const ISARC_FUNCTION_END = (ISARC_FUNCTION_START + &H45)


    '-----------------------------------------------------------------------------
    '-------for ZIP32J.dll-----------------------------------------------
    Declare Function ZipGetVersion Lib "zip32j" () As Integer
    Declare Function ZipGetRunning Lib "zip32j" () As Long
    Declare Function ZipConfigDialog Lib "zip32j" (ByVal hwnd As IntPtr, ByRef lpszComBuffer As String, ByVal iMode As IntPtr) As IntPtr

    Declare Function Zip Lib "zip32j" (ByVal hwnd As IntPtr, ByRef szCmdLine As String, ByRef szOutput As String, ByVal dwSize As IntPtr) As IntPtr
    Declare Function ZipQueryFunctionList Lib "zip32j" (ByVal iFunction As IntPtr) As IntPtr

    '-------for unZip32.dll----------------------------------------------
    Declare Function UnZip Lib "unzip32" (ByVal hwnd As IntPtr, ByVal szCmdLine As String, ByVal szOutput As String, ByVal dwSize As IntPtr) As IntPtr


    ''' <summary>  
    ''' ファイル作成強制実行
    ''' </summary>
    ''' <param name="hwnd "></param>
    ''' <param name="strCmd "></param>
    ''' <param name="rMsg "></param>
    ''' <returns></returns>
    ''' <remarks ></remarks>
    Public Function pZip32J(ByVal hwnd As IntPtr, ByVal strCmd As String, ByRef rMsg As String) As basComm.eRetCode

        Dim wszOutput As String = ""
        Dim wIntRet As Integer = 0

        ' LSet pads an empty string to 2048 spaces. This gives the DLL a writable buffer of known
        ' length, and Len passes that same length as dwSize, so the two stay in step if the size
        ' is changed.
        wszOutput = VB.LSet("", 2048)

        Try
            'ファイル作成強制実行
            wIntRet = CInt(Zip(hwnd, strCmd, wszOutput, VB.Len(wszOutput)))

            ' If the DLL wrote nothing, the buffer is still all spaces and trims to empty.
            If VB.Trim(wszOutput) = "" Then
                rMsg = ""
            ElseIf VB.InStr(wszOutput, vbNullChar) = 0 Then
                rMsg = VB.Trim(wszOutput)
            Else

                ' The message is cut at the first null. For example, with "OK" followed by a null,
                ' InStr returns 3, and Left(…, 2) yields "OK".
                rMsg = VB.Left(wszOutput, VB.InStr(wszOutput, vbNullChar) - 1)
            End If


        Catch ex As Exception
            ' The message is built from fixed Japanese text around ex.Message, joined with CR/LF.
            rMsg = "処理に失敗しました."
            rMsg += vbCrLf & " " & ex.Message
            rMsg += vbCrLf & "のエラーがありました."
            wIntRet = mINFAIL
        End Try


        ' Only an exact zero return counts as success. The value -1 from the Catch path and any
        ' nonzero DLL code both give failed.
        If wIntRet <> 0 Then
            pZip32J = eRetCode.failed
        Else
            pZip32J = eRetCode.ok
        End If
    End Function

    ''' <summary>  
    ''' ファイル展開強制実行
    ''' </summary>
    ''' <param name="hwnd "></param>
    ''' <param name="strCmd "></param>
    ''' <param name="rMsg "></param>
    ''' <returns></returns>
    ''' <remarks ></remarks>
    Public Function pUnZip32(ByVal hwnd As IntPtr, ByVal strCmd As String, ByRef rMsg As String) As basComm.eRetCode

        Dim wszOutput As String = ""
        Dim wIntRet As Integer = 0

        wszOutput = VB.LSet("", 2048)
        ' Unlike pZip32J, there is no Try block here, so an exception from UnZip or CInt
        ' propagates to the caller and rMsg is left unchanged.
        wIntRet = CInt(UnZip(hwnd, strCmd, wszOutput, VB.Len(wszOutput)))

        ' Uses the same three-way extraction as pZip32J: all-blank gives empty, no null gives the
        ' trimmed buffer, otherwise the text before the first null.
        If wszOutput.Trim = "" Then
            rMsg = ""
        ElseIf InStr(wszOutput, vbNullChar) = 0 Then
            rMsg = wszOutput.Trim
        Else
            rMsg = VB.Left(wszOutput, VB.InStr(wszOutput, vbNullChar) - 1)
        End If
        ' With Option Strict Off, the Integer converts implicitly to Boolean, so any nonzero
        ' return code is treated as True and reported as failed.
        If wIntRet Then
            pUnZip32 = eRetCode.failed
        Else
            pUnZip32 = eRetCode.ok
        End If
    End Function


End Module
