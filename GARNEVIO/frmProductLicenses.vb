Imports System.Net.NetworkInformation
Imports YSTCTools.YSTCTools
Imports System.IO

''' <summary>
''' Builds a request code from the first network adapter with a non-empty physical address, then
''' verifies a typed-in license key against that address. Load fills the shared fields MACadd and
''' code, and the OK handler relies on both, so Load must run before any confirmation. A key is
''' accepted only if it decrypts to comma-separated fields whose first field is a fixed company
''' string and whose third field decrypts back to the local address. An accepted key is written to a
''' file and its second field goes into the main form's title.
''' </summary>
Public Class frmProductLicenses


    ''' <summary>
    ''' Decryption key derived from the address in Load and reused in the OK handler.
    ''' </summary>
    Dim code As String = ""
    Dim MACadd As String = ""
    ''' <summary>
    ''' Set True only after the key file is written; the end of the OK handler reads it.
    ''' </summary>
    Dim chkLicensesOK As Boolean = False
    ''' <summary>
    ''' 當表單載入
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmProductLicenses_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim NeedNum As String = ""

        Dim VtMAC As String = ""
        Dim Vtcode As Integer = 0
        Dim Nc As String = ""
        Dim n As NetworkInterface = Nothing
        Dim physicalAddress As String = ""

        Try


            n = Nothing


            physicalAddress = ""


            ' The first adapter in enumeration order with a non-empty address wins.
            For Each adapter As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()

                n = adapter
                physicalAddress = n.GetPhysicalAddress().ToString()

                If physicalAddress <> "" Then
                    MACadd = physicalAddress
                    Exit For

                End If

            Next

            n = Nothing

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        NeedNum = MACadd

        Vtcode = NeedNum.Length()

        ' For example, "001A2B3C4D5E" has length 12, giving "1A" plus the character at index 9,
        ' "D", so Nc is "1AD". An address shorter than four characters makes Substring throw
        ' outside the Try.
        Nc = NeedNum.Substring(2, 2) + NeedNum.Substring(Vtcode - 3, 1)

        code = Nc + "SALT_PLACEHOLDER"

        ' The request code shown to the user is the address encrypted with its own derived key.
        VtMAC = Encrypt(NeedNum, code)

        tbNeedNum.Text = VtMAC

    End Sub

    ''' <summary>
    ''' 當離開時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' End stops the whole application, not just this form.
        Me.Dispose()
        End
    End Sub

    ''' <summary>
    ''' 當使用者輸入授權碼確定時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnLicensesOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLicensesOK.Click

        Dim LicensesKeyin As String = ""
        Dim decodeMAC As String = ""
        Dim verCopy As String = ""
        Dim verUpdown As String = ""
        Dim compMAC As String = ""
        Dim decodeMAC2 As String = ""
        Dim sRet() As String
        Dim Nc As String = ""
        Dim CompName As String = ""
        Dim VerID As String = ""
        Dim specFolder As String = ""
        Dim Appdat As String = ""
        Dim FolderName As String = ""
        Dim Publicdat As String = ""
        Dim UserSecdat As String = ""


        Try
            If Me.txtboxLicensesKeyin.Text <> "" Then

                Dim strdecodeMAC As String = ""

                ' Rebuilds the displayed request code and picks characters from it as in Load, so
                ' each license key matches one request code.
                Nc = Encrypt(MACadd, code)

                Appdat = Nc.Substring(2, 2) + Nc.Substring(Nc.Length - 3, 1) + "SALT_PLACEHOLDER"

                strdecodeMAC = Decrypt(Me.txtboxLicensesKeyin.Text, Appdat)
                UserSecdat = ""
                ' A key with fewer than three fields throws here and lands in the Catch.
                sRet = Split(strdecodeMAC, ",")
                UserSecdat = sRet(2)
                verCopy = sRet(1)
                CompName = sRet(0)

                compMAC = ""
                compMAC = MACadd
                decodeMAC2 = Decrypt(UserSecdat, code)

                If compMAC <> decodeMAC2 Or CompName <> "範例軟體公司版權所有" Then
                    chkLicensesOK = False
                    MsgBox("無效的授權碼!請重新輸入或電洽經銷商由經銷商為您排除此狀況!", , "授權碼錯誤")
                ElseIf compMAC = decodeMAC2 Then

                    Dim SpecialPath As String = "C:\Program Files\Common Files\Macrovision\SafeCast\Product Licenses\"

                    Nc = ""

                    If Dir(SpecialPath, FileAttribute.Directory) <> "" Then
                        Nc = "C:\Program Files\Common Files\Macrovision\SafeCast\Product Licenses\PadGIS_Pro.dat"
                    Else
                        Directory.CreateDirectory("C:\Program Files\Common Files\Macrovision\SafeCast\Product Licenses\")
                        Nc = "C:\Program Files\Common Files\Macrovision\SafeCast\Product Licenses\PadGIS_Pro.dat"
                    End If


                    ' Output mode replaces any earlier file content with the key as one line.
                    FileOpen(1, Nc, OpenMode.Output)
                    PrintLine(1, txtboxLicensesKeyin.Text)
                    FileClose(1)
                    chkLicensesOK = True
                    Me.Close()
                End If



            Else
                MsgBox("您尚未輸入授權碼! 請重新輸入!", , "注意")

            End If


        Catch ex As Exception
            ' Decrypt failures, missing fields and write errors all show this same message.
            MsgBox("無效的授權碼!請重新輸入或電洽經銷商由經銷商為您排除此狀況!", , "授權碼錯誤")
        End Try
        If chkLicensesOK = True Then
            MsgBox("授權成功!  感謝您使用本產品!", , "授權成功")
            frmMain.Text = verCopy + " - PadGIS 地籍外業查詢定位系統-專業版 " + "V1.0.0"
        End If
    End Sub

End Class
