' Runs a sign-in form: Page_Load loads the ConnStr connection string and clears the message on
' first display, and the login button checks both boxes, runs SO_FrmloginSelectUser with the
' trimmed ID and password, then stores the user's details in session and redirects.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Configuration

Partial Public Class login
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Each page request creates a new instance, so the connection string is assigned again on
    ''' every request.
    ''' </summary>
    Dim Connection As New SqlConnection
    Dim cmd As SqlClient.SqlCommand = Nothing
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Connection.ConnectionString = ConfigurationManager.ConnectionStrings("ConnStr").ConnectionString


        If Not IsPostBack Then
            lbl_msg.Text = ""
        End If
    End Sub

    Protected Sub btn_login_Click(sender As Object, e As EventArgs) Handles btn_login.Click
        lbl_msg.Text = ""
        If txt_userid.Text.Trim = "" Then
            lbl_msg.Text = "Enter your User ID !"
            txt_userid.Focus()
            Exit Sub
        End If
        If txt_pw.Text.Trim = "" Then
            lbl_msg.Text = "Enter your password !"
            txt_pw.Focus()
            Exit Sub
        End If

        Connection.ConnectionString = ConfigurationManager.ConnectionStrings("ConnStr").ConnectionString
        Dim com As New SqlCommand()
        com.CommandText = "SO_FrmloginSelectUser"
        com.CommandType = CommandType.StoredProcedure
        com.Connection = Connection
        com.Parameters.AddWithValue("userid", txt_userid.Text.Trim)
        com.Parameters.AddWithValue("pwd", txt_pw.Text.Trim)
        Dim da As SqlDataAdapter = New SqlDataAdapter(com)
        Dim ds As New DataSet()
        ' Fill opens the closed connection itself and closes it again afterwards.
        da.Fill(ds, "pro_regd")
        ' Any returned row counts as a match, and only the first row's ID and usertype are kept.
        If ds.Tables(0).Rows.Count > 0 Then
            Session("username") = txt_userid.Text.Trim
            Session("id") = ds.Tables(0).Rows(0).Item("ID")
            Session("usertype") = ds.Tables(0).Rows(0).Item("usertype")
            Response.Redirect("default.aspx")
        Else
            lbl_msg.Text = "Incorrect User ID or password, Enter your correct UserID and password!"
            Exit Sub
        End If

    End Sub


End Class
