Option Strict On
Option Explicit On

Imports Bridalio.Monitor
Imports Bridalio.Progstudio.BxProgStudio
Imports Bridalio.Localizer
Imports Bridalio.[Shared].BxTypes

Namespace Bridalio.Progstudio
Public Class MonitorControl
    Implements ILanguageObserver

    Public Shared DefaultChannelColors As Color() = New Color() _
    {Color.FromArgb(204, 0, 0), _
    Color.FromArgb(52, 101, 164), _
    Color.FromArgb(117, 80, 123), _
    Color.MediumPurple, _
    Color.CornflowerBlue, _
    Color.MediumSeaGreen}

    ''' <summary>
    ''' While locked, adding and removing channels is blocked both on the toolbar and by
    ''' drag-and-drop.
    ''' </summary>
    Public Property LockedChannel() As Boolean
        Get
            Return mChannelLocked
        End Get
        Set(ByVal value As Boolean)
            ' Button states are touched only when the value actually changes.
            If value <> mChannelLocked Then
                mChannelLocked = value
                BtnNewChannel.Enabled = Not value
                BtnRemoveChannel.Enabled = Not value
                BtnRemoveAllChannels.Enabled = Not value
            End If
        End Set
    End Property
    Private mChannelLocked As Boolean

    Private Shared sInstance As MonitorControl
    ''' <summary>
    ''' New is private, so this is the only way to get an instance. It is created on first access
    ''' and reused after that.
    ''' </summary>
    Public Shared ReadOnly Property MonitorInstance() As MonitorControl
        Get
            If sInstance Is Nothing Then sInstance = New MonitorControl()
            Return sInstance
        End Get
    End Property

    ''' <summary>
    ''' Tooltips are assigned only here, so they stay empty until the first language notification.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        BtnBinBase.ToolTipText = StringProvider.Strings.Numbers.Base.DisplayBinNumbers
        BtnDecBase.ToolTipText = StringProvider.Strings.Numbers.Base.DisplayDecNumbers
        BtnDrawBars.ToolTipText = StringProvider.Strings.Windows.Monitor.UseDrawModeBars
        BtnDrawLines.ToolTipText = StringProvider.Strings.Windows.Monitor.UseDrawModeLines
        BtnDrawPeeks.ToolTipText = StringProvider.Strings.Windows.Monitor.UseDrawModePeeks
        BtnHexBase.ToolTipText = StringProvider.Strings.Numbers.Base.DisplayHexNumbers
        BtnNewChannel.ToolTipText = StringProvider.Strings.Windows.Monitor.ChannelAdd
        BtnRemoveAllChannels.ToolTipText = StringProvider.Strings.Windows.Monitor.RemoveAllChannel
        BtnRemoveChannel.ToolTipText = StringProvider.Strings.Windows.Monitor.ChannelRemove
        BtnZoomIn.ToolTipText = StringProvider.Strings.Windows.Monitor.ZoomIn
        BtnZoomOut.ToolTipText = StringProvider.Strings.Windows.Monitor.ZoomOut
        BtnDefaultZoom.ToolTipText = StringProvider.Strings.Windows.Monitor.ResetZoomToDefault
        BtnMonitorEnabled.ToolTipText = StringProvider.Strings.Debug.Options.UpdateMonitorAtRun
    End Sub

    ''' <summary>
    ''' User adds a new channel ...
    ''' </summary>
    Private Sub BtnNewChannel_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnNewChannel.Activate
        ' InputBox returns an empty string on Cancel, and AddChannel ignores that.
        Dim channelName As String = InputBox(StringProvider.Strings.Common.EnterName, My.Application.Info.ProductName, "", MousePosition.X, MousePosition.Y)
        Me.AddChannel(channelName)
    End Sub

    Friend Sub AddChannel(ByVal channelName As String)
        ' Static keeps the colour position between calls, so colours cycle through the six
        ' defaults. The seventh channel reuses the first colour.
        Static nextFreeColorIndex As Int32 = 0
        ' Nothing throws, while empty or all-blank names are ignored without error.
        If channelName Is Nothing Then Throw New ArgumentNullException("channelName")

        channelName = Trim(channelName)
        If channelName.Length > 0 Then
            FastMonitor1.Channel.Add(New Channel(channelName, DefaultChannelColors(nextFreeColorIndex)))
            nextFreeColorIndex = (nextFreeColorIndex + 1) Mod DefaultChannelColors.Length
        End If
    End Sub

    Private Sub BtnRemoveChannel_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRemoveChannel.Activate
        If FastMonitor1.SelectedChannel IsNot Nothing Then
            FastMonitor1.Channel.Remove(FastMonitor1.SelectedChannel)
        End If
    End Sub

    Private Sub BtnRemoveAllChannels_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRemoveAllChannels.Activate
        FastMonitor1.Channel.Clear()
    End Sub

    'Whether dec or hex is displayed
    Private Sub BtnUnit_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHexBase.Activate, BtnDecBase.Activate, BtnBinBase.Activate
        If sender Is Nothing Then Exit Sub
        If sender Is BtnBinBase Then
            FastMonitor1.NumberBase = BxNumberBase.Binary
        ElseIf sender Is BtnDecBase Then
            FastMonitor1.NumberBase = BxNumberBase.Decimal
        ElseIf sender Is BtnHexBase Then
            FastMonitor1.NumberBase = BxNumberBase.Hexadecimal
        End If
        ' Check states are taken from NumberBase rather than from the sender, so exactly one base
        ' button stays checked.
        BtnBinBase.Checked = (FastMonitor1.NumberBase = BxNumberBase.Binary)
        BtnDecBase.Checked = (FastMonitor1.NumberBase = BxNumberBase.Decimal)
        BtnHexBase.Checked = (FastMonitor1.NumberBase = BxNumberBase.Hexadecimal)
    End Sub

    Private Sub BtnDrawModus_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles _
        BtnDrawPeeks.Activate, BtnDrawLines.Activate, BtnDrawBars.Activate

        If sender Is Nothing Then Exit Sub
        If sender Is BtnDrawPeeks Then
            setChannelDrawingMethod(ChannelDrawMethod.Peeks)
        ElseIf sender Is BtnDrawLines Then
            setChannelDrawingMethod(ChannelDrawMethod.Continuous)
        ElseIf sender Is BtnDrawBars Then
            setChannelDrawingMethod(ChannelDrawMethod.Bars)
        End If
    End Sub
    Private Sub setChannelDrawingMethod(ByVal m As ChannelDrawMethod)
        Me.FastMonitor1.ChannelDrawMethod = m
        BtnDrawPeeks.Checked = (m = ChannelDrawMethod.Peeks)
        BtnDrawLines.Checked = (m = ChannelDrawMethod.Continuous)
        BtnDrawBars.Checked = (m = ChannelDrawMethod.Bars)
    End Sub

    Private Sub ZoomIn(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnZoomIn.Activate
        FastMonitor1.ZoomIn()
    End Sub

    Private Sub ZoomOut(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnZoomOut.Activate
        FastMonitor1.ZoomOut()
    End Sub

    Private Sub BtnDefaultZoom_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDefaultZoom.Activate
        FastMonitor1.SetZoomToDefault()
    End Sub

    Public Sub ForceUpdate()
        ' The simulator steps on the debugger's worker thread, while the monitor's controls (its
        ' scroll bar moves on every tick) belong to the thread that made them, so the update is
        ' handed to that thread; without channels there is nothing to record, and the worker is not
        ' held up.
        If InvokeRequired Then
            If FastMonitor1.Channel.Count > 0 Then Invoke(New MethodInvoker(AddressOf ForceUpdate))
            Return
        End If

        'Update Monitor
        For i As Int32 = FastMonitor1.Channel.Count - 1 To 0 Step -1
            Dim mc As Channel = FastMonitor1.Channel(i)
            ' "r#" matches "r" followed by exactly one digit, as in "r3", so such names are read
            ' as working registers and never looked up as memory symbols.
            If mc.Text Like "r#" Then
                'update register value
                updateMonitorChannelOutputForRegister(mc)
            Else
                'update memory addresses
                'implemmented caching
                Dim cas As MCS51.Assembler.MemorySymbol = TryCast(mc.Tag, MCS51.Assembler.MemorySymbol)
                ' Tag caches the resolved symbol. A channel whose name is not yet in the last
                ' build's symbols gets no value this tick and is looked up again on the next one.
                If cas Is Nothing Then
                    resetMonitorChannelData(mc)
                    cas = TryCast(mc.Tag, MCS51.Assembler.MemorySymbol)
                    If cas IsNot Nothing Then updateMonitorChannelOutputForMemoryLocation(mc, cas)
                Else
                    updateMonitorChannelOutputForMemoryLocation(mc, cas)
                End If
            End If
        Next
        ' DoTick comes after every channel has been given its value for this update.
        FastMonitor1.DoTick()
    End Sub
    ''' <summary>
    ''' This sets Tag only when the name resolves to a MemorySymbol, so an unresolved channel stays
    ''' untagged and is retried on every ForceUpdate.
    ''' </summary>
    Private Sub resetMonitorChannelData(ByVal mc As Bridalio.Monitor.Channel)
        Dim s As BxProgStudio = TryCast(Me.TopLevelControl, BxProgStudio)
        If s Is Nothing OrElse s.LastBuildOutput Is Nothing Then Exit Sub
        Dim key As String = mc.Text
        If s.LastBuildOutput.DebugSymbols.ContainsKey(key) = False Then Exit Sub
        Dim cas As MCS51.Assembler.MemorySymbol = TryCast(s.LastBuildOutput.DebugSymbols(key), MCS51.Assembler.MemorySymbol)
        If cas Is Nothing Then Exit Sub
        ' Bit symbols are scaled 0..1 and all other symbols 0..255.
        If cas.SegmentType = MCS51.Assembler.MemorySegment.BitSegment Then
            'bitvalue
            mc.Maximum = 1
        Else
            'byte value
            mc.Maximum = 255
        End If
        mc.Tag = cas
    End Sub

    Private Sub updateMonitorChannelOutputForMemoryLocation(ByVal mc As Bridalio.Monitor.Channel, ByVal cas As MCS51.Assembler.MemorySymbol)
        Dim s As BxProgStudio = TryCast(Me.TopLevelControl, BxProgStudio)
        If s Is Nothing OrElse s.Debugger.Simulator Is Nothing Then Exit Sub
        Dim sim As MCS51Simulator = s.Debugger.Simulator
        ' For segment types other than these four, no value is added to the channel this tick.
        Select Case cas.SegmentType
            Case MCS51.Assembler.MemorySegment.BitSegment
                ' A set bit is plotted as 1 and a clear bit as 0.
                mc.AddValue(CInt(IIf(sim.Memory.BitSegment(cas.Address), 1, 0)))
            Case MCS51.Assembler.MemorySegment.Data
                mc.AddValue(CInt(sim.Memory(cas.Address)))
            Case MCS51.Assembler.MemorySegment.IDATA
                mc.AddValue(CInt(sim.Memory.IDATASegment(cas.Address)))
            Case MCS51.Assembler.MemorySegment.External
                mc.AddValue(CInt(sim.Memory.ExternalSegment(cas.Address)))
        End Select
    End Sub

    Private Sub updateMonitorChannelOutputForRegister(ByVal mc As Bridalio.Monitor.Channel)
        Dim s As BxProgStudio = TryCast(Me.TopLevelControl, BxProgStudio)
        If s Is Nothing OrElse s.Debugger.Simulator Is Nothing Then Exit Sub

        Dim sim As MCS51Simulator = s.Debugger.Simulator
        Try
            ' The digit after "r" picks the register, e.g. "r5" reads Rn(5). Any failure is
            ' rethrown as NotSupportedException, so the original exception is not passed on.
            mc.AddValue(sim.Memory.Rn(Integer.Parse(mc.Text.Substring(1, 1))))
        Catch ex As Exception
            Throw New NotSupportedException("Try r0..r7")
        End Try
    End Sub

    Private Sub New()
        InitializeComponent()

        ' The designer marks Peeks as checked while FastMonitor starts in Line mode. This call
        ' brings the buttons and the monitor into agreement.
        setChannelDrawingMethod(ChannelDrawMethod.Continuous) 'default
        BtnMonitorEnabled.Checked = Software.Settings.ProgStudio.Debugger.UpdateMonitor
    End Sub

    Private Sub FastMonitor1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles FastMonitor1.DragOver
        If mChannelLocked Then
            e.Effect = DragDropEffects.None
        Else
            ' Copy is offered only for data that can be read as a string. Otherwise the effect is
            ' left unchanged.
            Dim s As String = CType(e.Data.GetData("StringFormat", True), String)
            If s IsNot Nothing Then e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub FastMonitor1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles FastMonitor1.DragDrop
        If Me.LockedChannel = False Then
            Dim s As String = CType(e.Data.GetData("StringFormat", True), String)
            If s IsNot Nothing Then
                ' Dropped text is cut to 255 characters, e.g. a 300-character string keeps its
                ' first 255.
                AddChannel(s.Substring(0, Math.Min(s.Length, 255)))
            End If
            FastMonitor1.Invalidate()
        End If
    End Sub

    Private Sub BtnMonitorEnabled_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles BtnMonitorEnabled.Activate
        ' This toggles the stored setting, and the button mirrors the value that results.
        Software.Settings.ProgStudio.Debugger.UpdateMonitor = _
            Not Software.Settings.ProgStudio.Debugger.UpdateMonitor
        BtnMonitorEnabled.Checked = Software.Settings.ProgStudio.Debugger.UpdateMonitor
    End Sub

    Public Sub InvalidateMonitor()
        FastMonitor1.Invalidate()
    End Sub
End Class
End Namespace
