Option Strict On
Option Explicit On

Partial Public Class VelvoMexSendList

    '''<summary>
    '''Label2 コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''ScriptManager1 コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager

    '''<summary>
    '''lblUID コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents lblUID As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblName コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents lblName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''ButtonNew コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents ButtonNew As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''ButtonReturn2 コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents ButtonReturn2 As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''ButtonLogOut2 コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents ButtonLogOut2 As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''lblEvalError コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents lblEvalError As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''ButtonAccept コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents ButtonAccept As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''lblNoAddressee コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents lblNoAddressee As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''ButtonCancel コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents ButtonCancel As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''GV コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents GV As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Label1 コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''RBLSort コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents RBLSort As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''RBLOrder コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents RBLOrder As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''ButtonSort コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents ButtonSort As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''PanelSort コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents PanelSort As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''ButtonDelete コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents ButtonDelete As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''ButtonRetrun コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents ButtonRetrun As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''ButtonLogout コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents ButtonLogout As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''Timer1 コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents Timer1 As Global.System.Web.UI.Timer

    '''<summary>
    '''UpdatePanel1 コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されました。
    '''変更するには、宣言を Web フォーム デザイナーの宣言ファイル VelvoMexSendList.aspx.designer.vb からコード ファイル VelvoMexSendList.aspx.vb に移動してください。
    '''</remarks>
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''使用可能な強く型指定された Profile オブジェクトへのアクセスを提供します。
    '''</summary>
    Protected Shadows ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''使用可能な強く型指定された Application オブジェクトへのアクセスを提供します。
    '''</summary>
    Protected ReadOnly Property ApplicationInstance() As Global.System.Web.HttpApplication
        Get
            Return CType(Me.Context.ApplicationInstance, Global.System.Web.HttpApplication)
        End Get
    End Property

    '''<summary>
    '''使用可能な強く型指定された Master オブジェクトへのアクセスを提供します。
    '''</summary>
    Public Shadows ReadOnly Property Master() As Global.MP
        Get
            Return CType(MyBase.Master, Global.MP)
        End Get
    End Property
End Class
