Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Security.Principal
Imports SOLTEDOR.ELS.Mobile.FUNCTIONS1
Imports SOLTEDOR.ELS.Mobile.USINGX
Imports System.Drawing
Imports System.Windows.Forms


Module ELS_CONSTS_FCTS

#Region "Declarations"

    Public Structure BroadcastDataType
        Public _00_DEST_TYP_SNR As String
        Public _01_SOURCE_TYP_SNR As String
        Public _02_DEVICE_TYP_SNR As String
        Public _03_CPU_ID As String
        Public _04_KEY_DEV_PUB As String
        Public _05_ROUTING_NO As Integer
        Public _06_CNT_SM_DL As Integer
        Public _07_CNT_SM_UL As Integer
        Public _08_CRYPTO As Integer
        Public _09_SIGNATURE As Integer
        Public _10_NONCE As Integer
        Public _11_RF_CHANNEL As Integer
        Public _12_SYNCWORD As Integer
        Public _13_BC_DOT_DATA As String

        Public Sub Initialize(ResetRFChannel As Boolean)
            _00_DEST_TYP_SNR = ""
            _01_SOURCE_TYP_SNR = ""
            _02_DEVICE_TYP_SNR = ""
            _03_CPU_ID = ""
            _04_KEY_DEV_PUB = ""
            _05_ROUTING_NO = -1
            _06_CNT_SM_DL = -1
            _07_CNT_SM_UL = -1
            _08_CRYPTO = -1
            _09_SIGNATURE = -1
            _10_NONCE = -1
            If ResetRFChannel Then _11_RF_CHANNEL = 0
            _12_SYNCWORD = 65535
            _13_BC_DOT_DATA = ""
        End Sub
    End Structure

    Public Structure RTIDataType
        Public SourceTyp As String
        Public SourceSNr As String
        Public AliveTime As Integer
        Public Crypto As Byte
        Public Signature As Byte
        Public NonceEnabled As Boolean
        Public PacketCounter As Integer
        Public AutoIncrPacketCounter As Boolean
        Public IntFace As Byte
        Public IntFaceData As String
        Public PublicKey As String
        Public SharedKey As String
        '-----------------------------------
        Public Sub Initialize()
            SourceTyp = ""
            SourceSNr = ""
            AliveTime = 0
            Crypto = 0
            Signature = 0
            NonceEnabled = False
            PacketCounter = 0
            AutoIncrPacketCounter = False
            IntFace = 0
            IntFaceData = ""
            PublicKey = ""
            SharedKey = ""
        End Sub
    End Structure

    Public Structure SOLTEDORProddataSCType
        Public _01_HW_M As String
        Public _02_HW_E As String
        Public _03_ProdJahr As String
        Public _04_ProdTag As String
        Public _05_ProdTyp As String
        Public _06_ProdLfdNr As String
        Public _07_ProdVariante As String
        Public _08_ALen As String
        Public _09_ILen As String
        Public _10_KMat As String
        Public _11_Reserve As String

        Public Sub Initialize()
            _01_HW_M = ""
            _02_HW_E = ""
            _03_ProdJahr = ""
            _04_ProdTag = ""
            _05_ProdTyp = ""
            _06_ProdLfdNr = ""
            _07_ProdVariante = ""
            _08_ALen = ""
            _09_ILen = ""
            _10_KMat = ""
            _11_Reserve = ""
        End Sub

    End Structure

    Public Structure SOLTEDORProddataType
        Public _01_HW_M As String
        Public _02_HW_E As String
        Public _03_ProdJahr As String
        Public _04_ProdTag As String
        Public _05_ProdTyp As String
        Public _06_ProdLfdNr As String
        Public _07_TRS As String
        Public _08_OEM As String
        Public _09_ProdVariante As String
        Public _10_ALen As String
        Public _11_ILen As String
        Public _12_X As String
        Public _13_Reserve As String
        Public _14_AIK As String

        Public Sub Initialize()
            _01_HW_M = ""
            _02_HW_E = ""
            _03_ProdJahr = ""
            _04_ProdTag = ""
            _05_ProdTyp = ""
            _06_ProdLfdNr = ""

            _07_TRS = ""
            _08_OEM = ""
            _09_ProdVariante = ""

            _10_ALen = ""
            _11_ILen = ""
            _12_X = ""
            _13_Reserve = ""
            _14_AIK = ""
        End Sub
    End Structure

    Public Const x8F As String = "FFFFFFFF"

    Public Const DEBUGstr As String = "DEBUG"
    Public Const SOLTEDOR_RF_NetManager As String = "SOLTEDOR RF NetManager"

    Public Const xSETTINGS As String = "Settings"

    Public Const mbs_1 As Microsoft.VisualBasic.MsgBoxStyle = MsgBoxStyle.OkCancel
    Public Const mbs_2 As Microsoft.VisualBasic.MsgBoxStyle = MsgBoxStyle.AbortRetryIgnore
    Public Const mbs_3 As Microsoft.VisualBasic.MsgBoxStyle = MsgBoxStyle.YesNoCancel
    Public Const mbs_4 As Microsoft.VisualBasic.MsgBoxStyle = MsgBoxStyle.YesNo
    Public Const mbs_5 As Microsoft.VisualBasic.MsgBoxStyle = MsgBoxStyle.RetryCancel
    Public Const mbs_16 As Microsoft.VisualBasic.MsgBoxStyle = MsgBoxStyle.Critical
    Public Const mbs_32 As Microsoft.VisualBasic.MsgBoxStyle = MsgBoxStyle.Question
    Public Const mbs_48 As Microsoft.VisualBasic.MsgBoxStyle = MsgBoxStyle.Exclamation
    Public Const mbs_64 As Microsoft.VisualBasic.MsgBoxStyle = MsgBoxStyle.Information
    Public Const mbs_256 As Microsoft.VisualBasic.MsgBoxStyle = MsgBoxStyle.DefaultButton2
    Public Const mbs_512 As Microsoft.VisualBasic.MsgBoxStyle = MsgBoxStyle.DefaultButton3
    Public Const mbs_32_4 As Microsoft.VisualBasic.MsgBoxStyle = MsgBoxStyle.Question Or MsgBoxStyle.YesNo
    Public Const mbs_256_32_4 As Microsoft.VisualBasic.MsgBoxStyle = MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2

    Public Const sp_0 As String = ""
    Public Const sp_1 As String = " "
    Public Const tr_1 As String = "-"
    Public Const pkt_1 As String = "."
    Public Const ko_1 As String = ","
    Public Const hk_1 As String = "'"
    Public Const qm_1 As String = "?"
    Public Const dp_1 As String = ":"
    Public Const und_1 As String = "&"
    Public Const kl_l As String = "("
    Public Const kl_r As String = ")"
    Public Const hd_1l As String = "<"
    Public Const hd_1r As String = ">"
    Public Const hd_2l As String = "<<"
    Public Const hd_2r As String = ">>"
    Public Const dp_2r As String = " :"
    Public Const ko_2l As String = ", "
    Public Const pkt_3 As String = "..."
    Public Const sl_3 As String = " / "
    Public Const gl_1 As String = "="
    Public Const az_1 As String = "!"
    Public Const tr_3 As String = " - "
    Public Const skl_1 As String = ";"

    Public Const char_0 As String = "0"
    Public Const char_1 As String = "1"
    Public Const char_2 As String = "2"

    Public Const pkt_10 As String = ".........."

#End Region

#Region "Win-APIs"

    Public Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As Integer) As Integer

    Public Declare Function DIALOGS_unpackPacket3 Lib "vbntsvc5.dll" ( _
    ByRef pData7Buf_0 As Byte, _
    ByVal iData7BufSize As Integer, _
    ByRef pReqBuf_0 As Byte, _
    ByVal iReqLen As Integer, _
    ByRef srcRoutingInfo_0 As Byte, _
    ByVal utc_time As Long, _
    ByVal cnt As Integer, _
    ByRef pTypSnr_0 As Byte) As Integer

#End Region

#Region "Interfaces"

    Public Sub beepZ()
        Beep()
    End Sub

    Public Sub CenterListItemIndex(ByVal lvX As skctrl4.ctrl_lv, ByVal Index As Integer, ByVal SetFocused As Boolean)
        Dim m As Integer ' Pos
        Dim Add As Integer
        Dim cnt As Integer
        Dim i1 As Integer ' m - Add 
        Dim i2 As Integer ' m + Add
        Dim PageCount As Integer
        On Error GoTo L1
        If lvX.View <> View.Details Then Exit Sub ' Not in details view
        cnt = lvX.Count
        PageCount = lvX.PageCount
        m = PageCount \ 2
        If PageCount Mod 2 = 0 Then Add = 1
        i1 = MaxI(Index - (m - Add), 0)
        i2 = MinI(Index + m, cnt - 1)
        lvX.Items(i1).EnsureVisible()
        lvX.Items(i2).EnsureVisible()
        If SetFocused Then
            lvX.UnselectAll()
            lvX.Items(Index).Selected = True
            lvX.Items(Index).Focused = True
        End If
L0:
        Exit Sub
L1:
        Resume L0
    End Sub

    Public Function Hex2AsciiStr(ByVal s1 As String) As String
        Dim bName As String
        Dim lg As Integer
        Dim i As Integer
        Dim j As Integer
        Dim b As Byte
        lg = Len(s1)
        If lg = 0 Or lg Mod 2 = 1 Then
            Hex2AsciiStr = ""
        Else
            bName = StringS(qm_1, lg \ 2)
            For i = 1 To lg Step 2
                b = valHexStrB(Mid(s1, i, 2))
                j = j + 1
                Mid$(bName, j, 1) = Chr(b)
            Next i
            ' Umsetzung in ASCII-Text
            Hex2AsciiStr = AsciiStr(bName)
        End If
    End Function

    Public Function AsciiStr(ByVal s1 As String) As String
        Dim s0 As String
        Dim lg As Integer
        Dim i As Integer
        Dim c As String

        lg = Len(s1)
        If lg = 0 Then
            AsciiStr = ""
        Else
            s0 = s1
            For i = 1 To lg
                c = Mid(s1, i, 1)
                If Asc(c) < 32 Then Mid$(s0, i, 1) = pkt_1
            Next i
            AsciiStr = s0
        End If
    End Function

    Public Function ByteArrayToUnicodeString(ByVal bData As Byte()) As String
        Dim lg As Integer
        Dim s0 As String
        Dim c As String
        Dim i As Integer
        lg = bData.Length
        s0 = ""
        For i = 0 To lg - 1
            c = ChrW(bData(i))
            s0 = s0 + c
        Next
        ByteArrayToUnicodeString = s0
    End Function

    Public Function ByteArrayToHexAscii(ByVal bData As Byte(), Optional ByVal InsertDots As Boolean = False) As String
        Dim strB As New System.Text.StringBuilder
        Dim i As Integer
        Dim lg As Integer = bData.Length
        For i = 0 To lg - 1
            strB.Append(hex0(bData(i), 2))
            If InsertDots AndAlso i < lg - 1 Then strB.Append(pkt_1)
        Next
        ByteArrayToHexAscii = strB.ToString
    End Function

    Public Function StringToByteArray(ByVal s As String) As Byte()
        Dim i As Integer
        Dim lg As Integer
        Dim ret(-1) As Byte
        lg = s.Length
        If lg = 0 Then
            Return ret
        Else
            ReDim ret(lg - 1)
            For i = 1 To lg
                ret(i - 1) = CByte(Asc(Mid(s, i, 1)) And &HFF)
            Next i
            Return ret
        End If
    End Function

    Public Function StringToHex2x(ByVal s As String, Optional ByVal InsertDots As Boolean = False) As String
        Dim i As Integer
        Dim c As String
        Dim Lg As Integer
        Dim Hex2xB As New System.Text.StringBuilder()
        Lg = Len(s)
        For i = 1 To Lg
            c = hex0(Asc(Mid(s, i, 1)), 2)
            If InsertDots AndAlso i > 1 Then Hex2xB.Append(pkt_1)
            Hex2xB.Append(c)
        Next i
        StringToHex2x = Hex2xB.ToString
    End Function

    Public Function StringToHex(ByVal s As String) As String
        Dim i As Integer
        Dim Lg As Integer
        Dim ret As String
        ret = ""
        Lg = Len(s)
        For i = 1 To Lg
            ret = ret + hex0(Asc(Mid(s, i, 1)), 2)
        Next i
        StringToHex = ret
    End Function

    Public Function RemoveShortCut(ByVal s1 As String) As String
        Dim i As Integer
        Dim ret As String
        ret = ""
        For i = 1 To Len(s1)
            If Mid(s1, i, 1) <> und_1 Then
                ret = ret + Mid(s1, i, 1)
            End If
        Next i
        RemoveShortCut = ret
    End Function

    Public Function TTText(ByVal ToolTipText As String) As String
        If Trim(ToolTipText) = sp_0 Then
            Return sp_0
        Else
            Return sp_1 + Trim(RemoveShortCut(ToolTipText)) + sp_1
        End If
    End Function

    Public Function AddChr34(ByVal s As String) As String
        Dim s0 As String
        If s = sp_0 Then
            AddChr34 = "" & Chr(34) & Chr(34)
        Else
            s0 = Replace(s, """", sp_0)
            AddChr34 = "" & Chr(34) & s0 & Chr(34)
        End If
    End Function

    Public Function AddHdLR(ByVal s As String) As String
        Dim s0 As String
        If s = sp_0 Then
            AddHdLR = "<?>"
        Else
            If Left(s, 1) <> hd_1l Then
                s0 = hd_1l + s
            Else
                s0 = s
            End If
            If Right(s, 1) <> hd_1r Then s0 = s0 + hd_1r
            AddHdLR = s0
        End If
    End Function

    Public Function AddHk(ByVal s As String) As String
        Dim s0 As String

        If s = sp_0 Then
            AddHk = hk_1 + hk_1
        Else
            If Left(s, 1) <> hk_1 Then
                s0 = hk_1 + s
            Else
                s0 = s
            End If
            If Right(s, 1) <> hk_1 Then s0 = s0 + hk_1
            AddHk = s0
        End If
    End Function

    Public Function StringC(c As Char, count As Integer) As String
        Return New String(c, count)
    End Function

    Public Function StringS(c As String, count As Integer) As String
        Return New String(CChar(c), count)
    End Function

    Public Function Display_ErrMsg(ByVal ErrObj As ErrObject, ByVal xModule As String, ByVal xFctName As String,
                            Optional ByVal AdditionalInfo As String = sp_0, Optional ByVal AskForContinue As Boolean = False) As Boolean
        Dim ret As Boolean
        Dim ErrMsg As String
        Dim ErrNr As Integer
        Dim ErrNrS As String
        Dim ErrSource As String
        '         HRES: 	 '             ErrNr  Source in VB Error-Object
        ' 0x80048113		 '         0x8113    0x13
        ' 0x80041126		 '         0x1126    0x26
        ' 0x800405a8		 '         0x05a8    0x5a8
        ' 0x80131500		 '         0x3cf5    <ErrNr>

        ErrNr = ErrObj.Number
        ErrMsg = ErrObj.Description
        ErrSource = ErrObj.Source
        ErrNrS = Hex(ErrNr)
        If Len(ErrNrS) > 4 Then
            If ErrNrS = "80131500" Then
                ' Error in Class Module
                If IsNumeric(ErrSource) Then
                    ErrNr = valI(ErrSource)
                End If
                ErrNr = ErrNr And &HFFFF     ' Strip off high Order Word
            ElseIf Left(ErrNrS, 4) = "8004" Then
                ErrNr = ErrNr And &HFFFF     ' Strip off high Order Word
            End If
        End If
        ErrNrS = Format2("0x" + Hex(ErrNr), CStr(ErrNr))
        ErrMsg = xModule + dp_1 + xFctName
        If AdditionalInfo <> sp_0 Then
            ErrMsg = ErrMsg + kl_l + AdditionalInfo + kl_r
        Else
            ErrMsg = ErrMsg + kl_l + kl_r
        End If
        ErrMsg = ErrMsg + vbCrLf + vbCrLf
        ErrMsg = ErrMsg + using1S("Fehler: #", ErrNrS) + vbCrLf
        ErrMsg = ErrMsg + ErrObj.Description

        If Not AskForContinue Then
            MsgBox1(ErrMsg, MsgBoxStyle.Exclamation, sp_0)
        Else
            ErrMsg = ErrMsg + vbCrLf + vbCrLf
            ErrMsg = ErrMsg + "Soll die momentane Aktion trotzdem fortgesetzt werden.?"
            ret = (MsgBox1(ErrMsg, MsgBoxStyle.Question Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo, sp_0) = MsgBoxResult.Yes)
        End If
        Display_ErrMsg = ret
    End Function

    Public Sub xSetFocus(ByVal ctrl As Control)
        On Error GoTo L1
        ctrl.Focus()
        If ctrl.Equals(TryCast(ctrl, TextBox)) Then
            With CType(ctrl, TextBox)
                If .SelectionLength <> 0 Then Exit Sub
                .SelectionStart = 0
                .SelectionLength = Len(.Text)
            End With
        End If
L0:
        Exit Sub
L1:
        Resume L0
    End Sub

    Public Sub SaveFormSettings(ByVal f As Form)
        Dim xKey As String
        With f
            If .WindowState <> FormWindowState.Normal Then Exit Sub
            xKey = f.Name + "_LeftP"
            SaveSetting(ELS_MOBILE.AppTitle, xSETTINGS, xKey, CStr(.Left))
            xKey = f.Name + "_TopP"
            SaveSetting(ELS_MOBILE.AppTitle, xSETTINGS, xKey, CStr(.Top))
            xKey = f.Name + "_WidthP"
            SaveSetting(ELS_MOBILE.AppTitle, xSETTINGS, xKey, CStr(.Width))
            xKey = f.Name + "_HeightP"
            SaveSetting(ELS_MOBILE.AppTitle, xSETTINGS, xKey, CStr(.Height))
        End With
    End Sub

    Public Function MinI(ByVal a As Integer, ByVal b As Integer) As Integer
        If a < b Then
            Return a
        Else
            Return b
        End If
    End Function

    Public Function MaxI(ByVal a As Integer, ByVal b As Integer) As Integer
        If a > b Then
            Return a
        Else
            Return b
        End If
    End Function

    Public Function ScreenWidth() As Integer
        Return Screen.PrimaryScreen.Bounds.Width
    End Function

    Public Function ScreenHeight() As Integer
        Return Screen.PrimaryScreen.Bounds.Height
    End Function

    Public Sub CenterForm(ByVal fForm As Form, Optional mForm As Form = Nothing)
        Dim dx As Integer
        Dim dy As Integer

        If mForm Is Nothing Then
            fForm.SetBounds((ScreenWidth() - fForm.Width) \ 2, (ScreenHeight() - fForm.Height) \ 2, 0, 0, BoundsSpecified.Location)
            Exit Sub
        End If
        ' Centering of a form relative to its parent form.
        If Not mForm.Visible Then
            fForm.SetBounds((ScreenWidth() - fForm.Width) \ 2, (ScreenHeight() - fForm.Height) \ 2, 0, 0, BoundsSpecified.Location)
        Else
            Dim pX As Integer = mForm.Left
            Dim pY As Integer = mForm.Top
            Dim cX As Integer = (mForm.Width - fForm.Width) \ 2
            Dim cY As Integer = (mForm.Height - fForm.Height) \ 2
            dx = MaxI(pX + cX, 60)
            dy = MaxI(pY + cY, 40)
            fForm.SetBounds(dx, dy, 0, 0, BoundsSpecified.Location)
        End If
    End Sub

    Public Sub LoadFormSettings(ByVal f As Form)
        Dim xKey As String
        Dim vLeft As Integer
        Dim vTop As Integer
        Dim vWidth As Integer
        Dim vHeight As Integer
        Dim i As Integer
        If f.StartPosition <> FormStartPosition.Manual Then f.StartPosition = FormStartPosition.Manual
        xKey = f.Name + "_HeightP"
        i = valI(GetSetting(ELS_MOBILE.AppTitle, xSETTINGS, xKey, sp_0 + char_0))
        If i = 0 Then CenterForm(f)
        With My.Computer.Screen.WorkingArea
            xKey = f.Name + "_HeightP"
            vHeight = valI(GetSetting(ELS_MOBILE.AppTitle, xSETTINGS, xKey, CStr(f.Height)))
            vHeight = MaxI(vHeight, 50)
            vHeight = MinI(vHeight, .Height - 50)

            xKey = f.Name + "_WidthP"
            vWidth = valI(GetSetting(ELS_MOBILE.AppTitle, xSETTINGS, xKey, CStr(f.Width)))
            vWidth = MaxI(vWidth, 50)
            vWidth = MinI(vWidth, .Width - 50)

            xKey = f.Name + "_LeftP"
            vLeft = valI(GetSetting(ELS_MOBILE.AppTitle, xSETTINGS, xKey, CStr(f.Left)))
            vLeft = MaxI(vLeft, 50)
            vLeft = MinI(vLeft, .Width - vWidth - 50)

            xKey = f.Name + "_TopP"
            vTop = valI(GetSetting(ELS_MOBILE.AppTitle, xSETTINGS, xKey, CStr(f.Top)))
            vTop = MaxI(vTop, 50)
            vTop = MinI(vTop, .Height - vHeight - 50)

        End With
        With f
            If .FormBorderStyle = FormBorderStyle.Sizable Then
                Call .SetBounds(vLeft, vTop, vWidth, vHeight)
            Else
                .SetBounds(vLeft, vTop, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
            End If
        End With
    End Sub

    Public Sub SaveListViewSettings(ByVal f As Form, ByVal lv As ListView)
        Dim xKey As String
        Dim xKey2 As String
        Dim j As Integer
        If lv Is Nothing Then Exit Sub
        If f.WindowState <> FormWindowState.Normal Then Exit Sub

        xKey = f.Name + "_" + lv.Name + "_ColWidthP_"
        For j = 0 To lv.Columns.Count - 1
            xKey2 = xKey + str0(j, 2)
            SaveSetting(ELS_MOBILE.AppTitle, xSETTINGS, xKey2, CStr(lv.Columns(j).Width))
        Next j
    End Sub

    Public Sub LoadListViewSettings(ByVal f As Form, ByVal lv As ListView)
        Dim xKey As String
        Dim xKey2 As String
        Dim j As Integer
        Dim k As Integer
        If lv Is Nothing Then Exit Sub
        xKey = f.Name + "_" + lv.Name + "_ColWidthP_"
        For j = 0 To lv.Columns.Count - 1
            xKey2 = xKey + str0(j, 2)
            k = valI(GetSetting(ELS_MOBILE.AppTitle, xSETTINGS, xKey2, CStr(lv.Columns(j).Width)))
            If k < 20 Then k = 20
            If k > lv.Width Then k = lv.Width - 20
            lv.Columns(j).Width = k
        Next j
    End Sub

    Public Function ExecutedAsAdmin() As Boolean
        On Error GoTo L1
        Dim WindowsID As WindowsIdentity = WindowsIdentity.GetCurrent()
        Dim Principle As New WindowsPrincipal(WindowsID)
        ExecutedAsAdmin = Principle.IsInRole(WindowsBuiltInRole.Administrator)
        WindowsID = Nothing
L0:
        Exit Function
L1:
        Call Display_ErrMsg(Err, "ELSmobile", "ExecutedAsAdmin")
        ExecutedAsAdmin = True
        Resume L0
    End Function

    Public Function Get_TickCount() As Integer
        Return My.Computer.Clock.TickCount And 1073741823
    End Function
#End Region

#Region "Date and Time Functions"

    Public Function ShortDateTimeDbToDouble(ByVal d16 As String) As Double
        Dim Date8 As String
        Dim time4 As String
        If Len(d16) < 16 Then Exit Function
        If valI(Mid(d16, 1, 2)) < 20 Then
            Date8 = "010100"
            time4 = "0000"
        Else
            Date8 = Mid(d16, 9, 2) + Mid(d16, 6, 2) + Mid(d16, 3, 2)
            time4 = Mid(d16, 12, 2) + Mid(d16, 15, 2)
        End If
        ShortDateTimeDbToDouble = valD(Date8 + time4)
    End Function

    Public Function valD(ByVal v As String) As Double
        On Error GoTo L1
        valD = CDbl(v)
L0:
        Exit Function
L1:
        If v = "" Or v = "&H" Then Resume L0
        If ELS_MOBILE.DO_DEBUGMODE Then MsgBox1(using1S("Overflow in function valD(#)", v), MsgBoxStyle.Exclamation, DEBUGstr)
        Resume L0
    End Function

#End Region

End Module
