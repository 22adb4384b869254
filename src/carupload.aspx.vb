' Handles the car upload form. It saves an optional picture under a GUID file name in the Pictures
' folder, inserts the form fields as a row in the carclub table, then redirects to the
' confirmation page.
Imports System.Data
Imports System.Data.OleDb
Imports System.Configuration

Public Class carupload
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Protected Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim g As New Guid
        g = Guid.NewGuid()
        ' A fresh GUID name, such as "<guid>.jpg", keeps two uploads from sharing a file name,
        ' whatever the uploaded file was called.
        Dim id As String = g.ToString & ".jpg"
        If (f_Picture.HasFile) Then
            Dim FileName = Request.MapPath("Pictures") + "/" + id
            f_Picture.SaveAs(FileName)

        End If

        Using myconnection As New OleDbConnection(ConfigurationManager.ConnectionStrings("CarDataString").ConnectionString)
            Dim mysql As String
            ' OLE DB binds parameters by position, not by name, so @f1 to @f9 must be added in
            ' column-list order.
            mysql = "Insert into carclub([Car Make], [Model], [Age], [Engine Size], [Layout], [Origin], [BHP], [Description], [Image]) Values (@f1,@f2,@f3,@f4,@f5,@f6,@f7,@f8,@f9)"
            Dim mycommand As New OleDbCommand(mysql, myconnection)
            mycommand.CommandType = CommandType.Text
            mycommand.Parameters.AddWithValue("@f1", tb_carmake.Text)
            mycommand.Parameters.AddWithValue("@f2", tb_model.Text)
            mycommand.Parameters.AddWithValue("@f3", tb_age.Text)
            mycommand.Parameters.AddWithValue("@f4", tb_engine.Text)
            mycommand.Parameters.AddWithValue("@f5", tb_layout.Text)
            mycommand.Parameters.AddWithValue("@f6", tb_origin.Text)
            mycommand.Parameters.AddWithValue("@f7", tb_bhp.Text)
            mycommand.Parameters.AddWithValue("@f8", tb_description.Text)
            ' Image receives the relative path, such as "Pictures/<guid>.jpg", or DBNull when no
            ' file was sent.
            mycommand.Parameters.AddWithValue("@f9", If(f_Picture.HasFile, "Pictures/" & id, DBNull.Value))
            myconnection.Open()
            mycommand.ExecuteNonQuery()
        End Using

        ' This is reached only after the insert completes, because an exception from
        ' ExecuteNonQuery skips the redirect.
        Response.Redirect("confirmation.aspx")
    End Sub
End Class
