Option Strict On
Option Explicit On


Partial Public Class Directivos

    '''<summary>
    '''Control txt_no.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_no As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control txt_nom.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_nom As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control txt_ap.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_ap As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control txt_am.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_am As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control txt_rfc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_rfc As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control txt_curp.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_curp As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control txt_sex.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_sex As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control ddl_estados.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ddl_estados As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Control SqlDataSourceEstados.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents SqlDataSourceEstados As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''Control ddl_municipios.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ddl_municipios As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Control SqlDataSourceMunicipios.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents SqlDataSourceMunicipios As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''Control ddl_localidades.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ddl_localidades As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Control SqlDataSourceLocalidades.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents SqlDataSourceLocalidades As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''Control Bt_agregar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Bt_agregar As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''Control Bt_modificar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Bt_modificar As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''Control Bt_eliminar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Bt_eliminar As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''Control GV_directivos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents GV_directivos As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Control SqlDataSourceDirectivosEdoMunLoc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents SqlDataSourceDirectivosEdoMunLoc As Global.System.Web.UI.WebControls.SqlDataSource
End Class
