Option Strict On
Option Explicit On


Namespace My

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
                   If Not addedHandler Then
                        SyncLock addedHandlerLockObject
                            If Not addedHandler Then
                                AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                                addedHandler = True
                            End If
                        End SyncLock
                    End If
#End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property reports_order_sales() As String
            Get
                Return CType(Me("reports_order_sales"), String)
            End Get
            Set(ByVal value As String)
                Me("reports_order_sales") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property reports_order_reorder() As String
            Get
                Return CType(Me("reports_order_reorder"), String)
            End Get
            Set(ByVal value As String)
                Me("reports_order_reorder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property reports_order_stats() As String
            Get
                Return CType(Me("reports_order_stats"), String)
            End Get
            Set(ByVal value As String)
                Me("reports_order_stats") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property reports_order_accounts() As String
            Get
                Return CType(Me("reports_order_accounts"), String)
            End Get
            Set(ByVal value As String)
                Me("reports_order_accounts") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property reports_order_stock() As String
            Get
                Return CType(Me("reports_order_stock"), String)
            End Get
            Set(ByVal value As String)
                Me("reports_order_stock") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property reports_local_code() As Boolean
            Get
                Return CType(Me("reports_local_code"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("reports_local_code") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property reports_supplier_code() As Boolean
            Get
                Return CType(Me("reports_supplier_code"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("reports_supplier_code") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property reports_required_only() As Boolean
            Get
                Return CType(Me("reports_required_only"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("reports_required_only") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property label_space_vertical() As Decimal
            Get
                Return CType(Me("label_space_vertical"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("label_space_vertical") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property label_space_horizontal() As Decimal
            Get
                Return CType(Me("label_space_horizontal"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("label_space_horizontal") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property label_margin_left() As Decimal
            Get
                Return CType(Me("label_margin_left"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("label_margin_left") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property label_margin_right() As Decimal
            Get
                Return CType(Me("label_margin_right"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("label_margin_right") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property label_margin_top() As Decimal
            Get
                Return CType(Me("label_margin_top"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("label_margin_top") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property label_margin_bottom() As Decimal
            Get
                Return CType(Me("label_margin_bottom"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("label_margin_bottom") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property reports_margin_left() As Decimal
            Get
                Return CType(Me("reports_margin_left"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("reports_margin_left") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property reports_margin_right() As Decimal
            Get
                Return CType(Me("reports_margin_right"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("reports_margin_right") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property reports_margin_top() As Decimal
            Get
                Return CType(Me("reports_margin_top"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("reports_margin_top") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property reports_margin_bottom() As Decimal
            Get
                Return CType(Me("reports_margin_bottom"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("reports_margin_bottom") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property accounts_margin_left() As Decimal
            Get
                Return CType(Me("accounts_margin_left"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("accounts_margin_left") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property accounts_margin_right() As Decimal
            Get
                Return CType(Me("accounts_margin_right"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("accounts_margin_right") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property accounts_margin_top() As Decimal
            Get
                Return CType(Me("accounts_margin_top"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("accounts_margin_top") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property account_margin_bottom() As Decimal
            Get
                Return CType(Me("account_margin_bottom"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("account_margin_bottom") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property last_transaction_id() As Integer
            Get
                Return CType(Me("last_transaction_id"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("last_transaction_id") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property last_transaction_customer() As Integer
            Get
                Return CType(Me("last_transaction_customer"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("last_transaction_customer") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("50")> _
        Public Property custom_label_1_height() As Decimal
            Get
                Return CType(Me("custom_label_1_height"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("custom_label_1_height") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("50")> _
        Public Property custom_label_1_width() As Decimal
            Get
                Return CType(Me("custom_label_1_width"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("custom_label_1_width") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property custom_label_1_quantity() As Decimal
            Get
                Return CType(Me("custom_label_1_quantity"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("custom_label_1_quantity") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0.0")> _
        Public Property custom_label_1_hspace() As Decimal
            Get
                Return CType(Me("custom_label_1_hspace"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("custom_label_1_hspace") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0.0")> _
        Public Property custom_label_1_vspace() As Decimal
            Get
                Return CType(Me("custom_label_1_vspace"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("custom_label_1_vspace") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("50")> _
        Public Property custom_label_2_height() As Decimal
            Get
                Return CType(Me("custom_label_2_height"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("custom_label_2_height") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("50")> _
        Public Property custom_label_2_width() As Decimal
            Get
                Return CType(Me("custom_label_2_width"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("custom_label_2_width") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property custom_label_2_quantity() As Decimal
            Get
                Return CType(Me("custom_label_2_quantity"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("custom_label_2_quantity") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0.0")> _
        Public Property custom_label_2_hspace() As Decimal
            Get
                Return CType(Me("custom_label_2_hspace"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("custom_label_2_hspace") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0.0")> _
        Public Property custom_label_2_vspace() As Decimal
            Get
                Return CType(Me("custom_label_2_vspace"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("custom_label_2_vspace") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Thank you!")> _
        Public Property vfd_end_message() As String
            Get
                Return CType(Me("vfd_end_message"), String)
            End Get
            Set(ByVal value As String)
                Me("vfd_end_message") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Change:")> _
        Public Property vfd_change_message() As String
            Get
                Return CType(Me("vfd_change_message"), String)
            End Get
            Set(ByVal value As String)
                Me("vfd_change_message") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Refund:")> _
        Public Property vfd_refund_message() As String
            Get
                Return CType(Me("vfd_refund_message"), String)
            End Get
            Set(ByVal value As String)
                Me("vfd_refund_message") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Serving:")> _
        Public Property vfd_serving_message() As String
            Get
                Return CType(Me("vfd_serving_message"), String)
            End Get
            Set(ByVal value As String)
                Me("vfd_serving_message") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Total:")> _
        Public Property vfd_total_message() As String
            Get
                Return CType(Me("vfd_total_message"), String)
            End Get
            Set(ByVal value As String)
                Me("vfd_total_message") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property reports_sales_vat_detail() As Boolean
            Get
                Return CType(Me("reports_sales_vat_detail"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("reports_sales_vat_detail") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property reports_sales_pay_detail() As Boolean
            Get
                Return CType(Me("reports_sales_pay_detail"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("reports_sales_pay_detail") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property reports_sales_show_customer() As Boolean
            Get
                Return CType(Me("reports_sales_show_customer"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("reports_sales_show_customer") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property reports_sales_show_username() As Boolean
            Get
                Return CType(Me("reports_sales_show_username"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("reports_sales_show_username") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property reports_sales_show_custom_1() As Boolean
            Get
                Return CType(Me("reports_sales_show_custom_1"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("reports_sales_show_custom_1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property reports_sales_show_custom_2() As Boolean
            Get
                Return CType(Me("reports_sales_show_custom_2"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("reports_sales_show_custom_2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("false")> _
        Public Property reports_sales_show_custom_3() As String
            Get
                Return CType(Me("reports_sales_show_custom_3"), String)
            End Get
            Set(ByVal value As String)
                Me("reports_sales_show_custom_3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property last_search_type() As Integer
            Get
                Return CType(Me("last_search_type"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("last_search_type") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property reports_sales_show_nosale() As Boolean
            Get
                Return CType(Me("reports_sales_show_nosale"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("reports_sales_show_nosale") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property last_transaction_eft() As Boolean
            Get
                Return CType(Me("last_transaction_eft"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("last_transaction_eft") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property BETA_REV() As Integer
            Get
                Return CType(Me("BETA_REV"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("BETA_REV") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property CompactMarker() As Boolean
            Get
                Return CType(Me("CompactMarker"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("CompactMarker") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property reports_stock_show_warehouse() As Boolean
            Get
                Return CType(Me("reports_stock_show_warehouse"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("reports_stock_show_warehouse") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.DalvoRia.My.MySettings
            Get
                Return Global.DalvoRia.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
