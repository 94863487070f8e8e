Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("PrivaVia.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property accelpumpform_title() As String
            Get
                Return ResourceManager.GetString("accelpumpform_title")
            End Get
        End Property

        Friend ReadOnly Property comm_err() As String
            Get
                Return ResourceManager.GetString("comm_err")
            End Get
        End Property

        Friend ReadOnly Property comm_err_timeout() As String
            Get
                Return ResourceManager.GetString("comm_err_timeout")
            End Get
        End Property

        Friend ReadOnly Property comm_failure_char() As String
            Get
                Return ResourceManager.GetString("comm_failure_char")
            End Get
        End Property

        Friend ReadOnly Property comm_failure_check() As String
            Get
                Return ResourceManager.GetString("comm_failure_check")
            End Get
        End Property

        Friend ReadOnly Property comm_failure_format() As String
            Get
                Return ResourceManager.GetString("comm_failure_format")
            End Get
        End Property

        Friend ReadOnly Property comm_failure_length() As String
            Get
                Return ResourceManager.GetString("comm_failure_length")
            End Get
        End Property

        Friend ReadOnly Property comm_failure_num() As String
            Get
                Return ResourceManager.GetString("comm_failure_num")
            End Get
        End Property

        Friend ReadOnly Property comm_socket_used() As String
            Get
                Return ResourceManager.GetString("comm_socket_used")
            End Get
        End Property

        Friend ReadOnly Property connect_failure() As String
            Get
                Return ResourceManager.GetString("connect_failure")
            End Get
        End Property

        Friend ReadOnly Property connected_status() As String
            Get
                Return ResourceManager.GetString("connected_status")
            End Get
        End Property

        Friend ReadOnly Property data_verify_complete() As String
            Get
                Return ResourceManager.GetString("data_verify_complete")
            End Get
        End Property

        Friend ReadOnly Property data_verify_error() As String
            Get
                Return ResourceManager.GetString("data_verify_error")
            End Get
        End Property

        Friend ReadOnly Property data_write_complete() As String
            Get
                Return ResourceManager.GetString("data_write_complete")
            End Get
        End Property

        Friend ReadOnly Property disconnected_status() As String
            Get
                Return ResourceManager.GetString("disconnected_status")
            End Get
        End Property

        Friend ReadOnly Property mapfile_error() As String
            Get
                Return ResourceManager.GetString("mapfile_error")
            End Get
        End Property

        Friend ReadOnly Property messagebox_error() As String
            Get
                Return ResourceManager.GetString("messagebox_error")
            End Get
        End Property

        Friend ReadOnly Property messagebox_infomation() As String
            Get
                Return ResourceManager.GetString("messagebox_infomation")
            End Get
        End Property

        Friend ReadOnly Property messagebox_warning() As String
            Get
                Return ResourceManager.GetString("messagebox_warning")
            End Get
        End Property

        Friend ReadOnly Property newmapname() As String
            Get
                Return ResourceManager.GetString("newmapname")
            End Get
        End Property

        Friend ReadOnly Property noReplacer_message() As String
            Get
                Return ResourceManager.GetString("noReplacer_message")
            End Get
        End Property

        Friend ReadOnly Property nosaveopen_message() As String
            Get
                Return ResourceManager.GetString("nosaveopen_message")
            End Get
        End Property

        Friend ReadOnly Property not_number_message() As String
            Get
                Return ResourceManager.GetString("not_number_message")
            End Get
        End Property

        Friend ReadOnly Property openfileform_title() As String
            Get
                Return ResourceManager.GetString("openfileform_title")
            End Get
        End Property

        Friend ReadOnly Property readmapname() As String
            Get
                Return ResourceManager.GetString("readmapname")
            End Get
        End Property

        Friend ReadOnly Property savefile_Complete() As String
            Get
                Return ResourceManager.GetString("savefile_Complete")
            End Get
        End Property

        Friend ReadOnly Property savefileform_title() As String
            Get
                Return ResourceManager.GetString("savefileform_title")
            End Get
        End Property

        Friend ReadOnly Property title_data_abort() As String
            Get
                Return ResourceManager.GetString("title_data_abort")
            End Get
        End Property

        Friend ReadOnly Property title_data_ing() As String
            Get
                Return ResourceManager.GetString("title_data_ing")
            End Get
        End Property

        Friend ReadOnly Property title_data_read() As String
            Get
                Return ResourceManager.GetString("title_data_read")
            End Get
        End Property

        Friend ReadOnly Property title_data_verify() As String
            Get
                Return ResourceManager.GetString("title_data_verify")
            End Get
        End Property

        Friend ReadOnly Property title_data_write() As String
            Get
                Return ResourceManager.GetString("title_data_write")
            End Get
        End Property

    End Module
End Namespace
