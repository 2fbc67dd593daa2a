Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  The images of Bridalio.Hardware (blank placeholders), embedded as "Bridalio.Hardware.Resources".
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Bridalio.Hardware.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property Block_Byte242() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Block_Byte242", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BxDevice_16x16_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BxDevice_16x16_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property JR_less_width_3_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("JR_less_width_3_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property JR_more_width_3_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("JR_more_width_3_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property add2_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("add2_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_down_green_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("arrow_down_green_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_up_green_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("arrow_up_green_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property big_endian_16x16_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("big_endian_16x16_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bitmap() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bitmap", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bitmap3d1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bitmap3d1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property chip_read_mode_41x16_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("chip_read_mode_41x16_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property chip_write_mode_41x16_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("chip_write_mode_41x16_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property copy_16x16_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("copy_16x16_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cpu_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cpu_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property delete_16x16_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("delete_16x16_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property document_16x16_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("document_16x16_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property floppy_disk_16x16_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("floppy_disk_16x16_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder3_document_16x16_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder3_document_16x16_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property gear_view_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("gear_view_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hex_editor_view_2_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hex_editor_view_2_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property little_endian_16x16_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("little_endian_16x16_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property serial_number_16x16_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("serial_number_16x16_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property text_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("text_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
