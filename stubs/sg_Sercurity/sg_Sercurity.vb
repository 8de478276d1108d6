' Replacement for sg_Sercurity.sg_Sercurity (sic), the maker's security class, written for this
' project from its callers (the original library can't be had). Captions for another language come
' from the table sys_TieuDe and the user's rights from sys_PhanQuyen (src/db/05_services.sql). The
' hidden links and buttons the screens read as rights (LnkKhoaSo, btnChoTraMon, ...) are controls
' like any other: a right withheld disables them, one granted enables them.
Imports sg_Controls

Namespace sg_Sercurity

    Public Class sg_Sercurity

        Private ReadOnly obj As sys_ConData.sys_ConData
        Private ReadOnly user As String

        ''' <summary>lang is the screen's language; aaSet_Control is given it again.</summary>
        Public Sub New(ByVal obj As sys_ConData.sys_ConData, ByVal user As String, ByVal lang As String)
            Me.obj = obj
            Me.user = user
        End Sub

        Public Sub New(ByVal user As String, ByVal lang As String)
            Me.New(New sys_ConData.sys_ConData(), user, lang)
        End Sub

        ''' <summary>Puts the captions of the form (its title, labels, buttons, the labels of the
        ''' aa-controls) in the given language. The designer's language "v" needs nothing.</summary>
        Public Sub aaSet_Control(ByVal frm As Form, ByVal lang As String)
            If String.IsNullOrEmpty(lang) OrElse lang.Equals("v", StringComparison.OrdinalIgnoreCase) Then Exit Sub
            obj.Add_NewCommand("select ControlName, TieuDe from sys_TieuDe where FormName = @FormName and NgonNgu = @NgonNgu")
            obj.Add_MyParametersCommand("@FormName", SqlDbType.NVarChar, frm.Name)
            obj.Add_MyParametersCommand("@NgonNgu", SqlDbType.NVarChar, lang)
            For Each r As DataRow In obj.ExecCommand_ReturnTable(obj.Get_NewCommand()).Rows
                Dim name As String = CStr(r("ControlName")), text As String = CStr(r("TieuDe"))
                If name.Equals(frm.Name, StringComparison.OrdinalIgnoreCase) Then frm.Text = text
                For Each c As Control In frm.Controls.Find(name, True)
                    SetCaption(c, text)
                Next
            Next
        End Sub

        Private Shared Sub SetCaption(ByVal c As Control, ByVal text As String)
            If TypeOf c Is sg_TextBox Then
                CType(c, sg_TextBox).aaLabel = text
            ElseIf TypeOf c Is sg_ComboTwoCol Then
                CType(c, sg_ComboTwoCol).aaLabel = text
            ElseIf TypeOf c Is sg_DateTimePicker Then
                CType(c, sg_DateTimePicker).aaLabel = text
            ElseIf TypeOf c Is sg_AutoComplateTextBox Then
                CType(c, sg_AutoComplateTextBox).aaLabel = text
            ElseIf TypeOf c Is sg_CheckBox Then
                CType(c, sg_CheckBox).aaLabel = text
                c.Text = text
            ElseIf TypeOf c Is Label OrElse TypeOf c Is ButtonBase OrElse TypeOf c Is GroupBox OrElse TypeOf c Is TabPage Then
                c.Text = text
            End If
        End Sub

        ''' <summary>Enables each control of the form the logged-in user has a right to and
        ''' disables each one he has none to (a right flag the designer leaves off, such as
        ''' LnkInCheBienRoiInThanhToan, is turned on this way). Controls without a row keep the
        ''' state the form gave them.</summary>
        Public Sub aaSetPermission(ByVal frm As Form)
            obj.Add_NewCommand("select ControlName, ChoPhep from sys_PhanQuyen where UserName = @UserName and FormName = @FormName")
            obj.Add_MyParametersCommand("@UserName", SqlDbType.NVarChar, user)
            obj.Add_MyParametersCommand("@FormName", SqlDbType.NVarChar, frm.Name)
            For Each r As DataRow In obj.ExecCommand_ReturnTable(obj.Get_NewCommand()).Rows
                For Each c As Control In frm.Controls.Find(CStr(r("ControlName")), True)
                    c.Enabled = CBool(r("ChoPhep"))
                Next
            Next
        End Sub

    End Class

End Namespace
