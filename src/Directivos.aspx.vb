' Maintains rows of a Directivos SQL Server table from a Web Forms page. Text boxes and three
' drop-downs feed parameterized insert, update and delete commands, and update and delete are
' keyed on the Nomina value. Selecting a grid row copies its text cells back into the boxes, so a
' row is picked before it is modified or deleted. After a successful command the boxes are cleared
' and the grid and data source are rebound, and any exception becomes a browser alert.
Imports System.Data.SqlClient
Public Class Directivos
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Reads the DefaultConnection entry on every call; if the entry is missing, the property
    ''' access throws, and the callers' handlers turn that into an alert.
    ''' </summary>
    Public Function GetConnectionString() As String
        Return ConfigurationManager.ConnectionStrings("DefaultConnection").ConnectionString
    End Function

    ''' <summary>
    ''' Only the text boxes are reset; the drop-down selections carry over to the next entry.
    ''' </summary>
    Public Sub Limpiar()
        txt_no.Text = ""
        txt_nom.Text = ""
        txt_ap.Text = ""
        txt_am.Text = ""
        txt_rfc.Text = ""
        txt_curp.Text = ""
        txt_sex.Text = ""
    End Sub

    ''' <summary>
    ''' Nothing here checks for a blank or duplicate Nomina; any rejection by the database arrives
    ''' as an exception.
    ''' </summary>
    Protected Sub Bt_agregar_Click(sender As Object, e As EventArgs) Handles Bt_agregar.Click
        Try
            Dim cn As SqlConnection
            Dim cmd As New SqlCommand
            Dim consulta As String

            cn = New SqlConnection(GetConnectionString)
            ' Using disposes the connection even when the insert throws, so the Close below
            ' matters only on the success path.
            Using cn
                cn.Open()

                consulta = "INSERT INTO [dbo].[Directivos] ([Nomina],[Nombre],[APaterno],[AMaterno],[RFC],[CURP],[Sexo],[clv_estado],[clv_municipio],[clv_localidad]) VALUES(@nomina, @nombre, @aPaterno, @aMaterno, @rfc, @curp, @sexo, @clvEstado, @clvMunicipio, @clvLocalidad)"
                cmd.CommandText = consulta
                cmd.Connection = cn

                ' AddWithValue types each parameter from its .NET value, so every field is sent as
                ' a string and any value a column cannot take raises an exception.
                cmd.Parameters.AddWithValue("@nomina", txt_no.Text)
                cmd.Parameters.AddWithValue("@nombre", txt_nom.Text)
                cmd.Parameters.AddWithValue("@aPaterno", txt_ap.Text)
                cmd.Parameters.AddWithValue("@aMaterno", txt_am.Text)
                cmd.Parameters.AddWithValue("@rfc", txt_rfc.Text)
                cmd.Parameters.AddWithValue("@curp", txt_curp.Text)
                cmd.Parameters.AddWithValue("@sexo", txt_sex.Text)
                ' A drop-down with no selection yields an empty string here.
                cmd.Parameters.AddWithValue("@clvEstado", ddl_estados.SelectedValue)
                cmd.Parameters.AddWithValue("@clvMunicipio", ddl_municipios.SelectedValue)
                cmd.Parameters.AddWithValue("@clvLocalidad", ddl_localidades.SelectedValue)
                cmd.ExecuteNonQuery()

                cn.Close()
            End Using
            ' This is reached only if the command succeeded, so after an error the form keeps its
            ' values for correction.
            Limpiar()

            ' Rebinding within this postback makes the change visible at once.
            GV_directivos.DataBind()
            SqlDataSourceDirectivosEdoMunLoc.DataBind()

        Catch ex As Exception
            ' The message is encoded as a quoted JavaScript string, so quotes or line breaks
            ' cannot break the alert; the fixed key allows one alert per response.
            ClientScript.RegisterStartupScript(Me.GetType(), "error", "alert(" & HttpUtility.JavaScriptStringEncode(ex.Message, True) & ");", True)
        End Try
    End Sub

    ''' <summary>
    ''' Sets every column except Nomina; if no row matches, zero rows change, no error is raised,
    ''' and the form is still cleared.
    ''' </summary>
    Protected Sub Bt_modificar_Click(sender As Object, e As EventArgs) Handles Bt_modificar.Click
        Try
            Dim consulta As String
            Using cn As New SqlConnection(GetConnectionString)
                cn.Open()

                consulta = "UPDATE [dbo].[Directivos] SET [Nombre] = @nombre, [APaterno] = @aPaterno, [AMaterno] = @aMaterno, [RFC] = @rfc, [CURP] = @curp, [Sexo] = @sexo, [clv_estado] = @clvEstado, [clv_municipio] = @clvMunicipio, [clv_localidad] = @clvLocalidad WHERE [Nomina] = @nomina"
                Using cmd As New SqlCommand(consulta, cn)
                    cmd.Parameters.AddWithValue("@nomina", txt_no.Text)
                    cmd.Parameters.AddWithValue("@nombre", txt_nom.Text)
                    cmd.Parameters.AddWithValue("@aPaterno", txt_ap.Text)
                    cmd.Parameters.AddWithValue("@aMaterno", txt_am.Text)
                    cmd.Parameters.AddWithValue("@rfc", txt_rfc.Text)
                    cmd.Parameters.AddWithValue("@curp", txt_curp.Text)
                    cmd.Parameters.AddWithValue("@sexo", txt_sex.Text)
                    cmd.Parameters.AddWithValue("@clvEstado", ddl_estados.SelectedValue)
                    cmd.Parameters.AddWithValue("@clvMunicipio", ddl_municipios.SelectedValue)
                    cmd.Parameters.AddWithValue("@clvLocalidad", ddl_localidades.SelectedValue)

                    cmd.ExecuteNonQuery()
                End Using
            End Using
            Limpiar()

            GV_directivos.DataBind()
            SqlDataSourceDirectivosEdoMunLoc.DataBind()

        Catch ex As Exception
            ClientScript.RegisterStartupScript(Me.GetType(), "error", "alert(" & HttpUtility.JavaScriptStringEncode(ex.Message, True) & ");", True)
        End Try
    End Sub


    ''' <summary>
    ''' Only the text boxes are filled, so a later modify writes the current drop-down selections
    ''' rather than the row's stored ones; reordering grid columns would misplace values.
    ''' </summary>
    Protected Sub GV_directivos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles GV_directivos.SelectedIndexChanged
        ' Fields start at cell 1, following the grid's column order. Cell text is the rendered
        ' HTML, so it is decoded, and an empty value, which arrives as &nbsp;, becomes empty.
        txt_no.Text = Server.HtmlDecode(GV_directivos.SelectedRow.Cells(1).Text.Replace("&nbsp;", ""))
        txt_nom.Text = Server.HtmlDecode(GV_directivos.SelectedRow.Cells(2).Text.Replace("&nbsp;", ""))
        txt_ap.Text = Server.HtmlDecode(GV_directivos.SelectedRow.Cells(3).Text.Replace("&nbsp;", ""))
        txt_am.Text = Server.HtmlDecode(GV_directivos.SelectedRow.Cells(4).Text.Replace("&nbsp;", ""))
        txt_rfc.Text = Server.HtmlDecode(GV_directivos.SelectedRow.Cells(5).Text.Replace("&nbsp;", ""))
        txt_curp.Text = Server.HtmlDecode(GV_directivos.SelectedRow.Cells(6).Text.Replace("&nbsp;", ""))
        txt_sex.Text = Server.HtmlDecode(GV_directivos.SelectedRow.Cells(7).Text.Replace("&nbsp;", ""))
    End Sub

    ''' <summary>
    ''' An unmatched Nomina deletes nothing and raises no error.
    ''' </summary>
    Protected Sub Bt_eliminar_Click(sender As Object, e As EventArgs) Handles Bt_eliminar.Click
        Try
            Dim consulta As String
            Using cn As New SqlConnection(GetConnectionString)
                cn.Open()

                consulta = "DELETE FROM [dbo].[Directivos] WHERE [Nomina] = @nomina"
                Using cmd As New SqlCommand(consulta, cn)
                    cmd.Parameters.AddWithValue("@nomina", txt_no.Text)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            Limpiar()

            GV_directivos.DataBind()
            SqlDataSourceDirectivosEdoMunLoc.DataBind()

        Catch ex As Exception
            ClientScript.RegisterStartupScript(Me.GetType(), "error", "alert(" & HttpUtility.JavaScriptStringEncode(ex.Message, True) & ");", True)
        End Try
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
