Imports System.ComponentModel
Imports System.Drawing

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Code memory sizes offered for a system, in bytes.
    ''' </summary>
    Public Enum BXMCS51MemorySize
        Mem1K = &H400
        Mem2K = &H800
        Mem4K = &H1000
        Mem8K = &H2000
        Mem12K = &H3000
        Mem18K = &H4800
        Mem20K = &H5000
        Mem32K = &H8000
        Mem64K = &H10000
    End Enum

    ''' <summary>
    ''' One MCS-51 microcontroller: the include file (*.in?) in a manufacturer's folder below the
    ''' microcontroller folder. The chip is named after its file, e.g. Intel\C8052.inc gives C8052.
    ''' </summary>
    Public Class BxMcs51Chip

        Private ReadOnly _includeFile As String
        Private ReadOnly _name As String
        Private _manufacturer As BxMcs51ChipManufacturer
        Private _index As Integer = -1

        ''' <summary>
        ''' includeFile is the path relative to the microcontroller folder.
        ''' </summary>
        Public Sub New(ByVal includeFile As String)
            If String.IsNullOrEmpty(includeFile) Then Throw New ArgumentNullException("includeFile")
            _includeFile = includeFile
            _name = IO.Path.GetFileNameWithoutExtension(includeFile.Replace("\"c, IO.Path.DirectorySeparatorChar))
        End Sub

        ''' <summary>The include file, relative to the microcontroller folder.</summary>
        Public ReadOnly Property IncludeFile As String
            Get
                Return _includeFile
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        ''' <summary>The manufacturer whose folder holds the chip.</summary>
        Public ReadOnly Property theManufacturer As BxMcs51ChipManufacturer
            Get
                Return _manufacturer
            End Get
        End Property

        ''' <summary>The chip's position in its manufacturer's list.</summary>
        Public ReadOnly Property Index As Integer
            Get
                Return _index
            End Get
        End Property

        Friend Sub SetManufacturer(ByVal manufacturer As BxMcs51ChipManufacturer, ByVal index As Integer)
            _manufacturer = manufacturer
            _index = index
        End Sub

        Public Overrides Function ToString() As String
            Return _name
        End Function

    End Class

    ''' <summary>
    ''' The chips of one manufacturer folder, with the company's name and logo.
    ''' </summary>
    Public Class BxMcs51ChipManufacturer
        Inherits List(Of BxMcs51Chip)

        Private ReadOnly _folderPath As String
        Private ReadOnly _logo As Image
        Private ReadOnly _companyName As String

        Public Sub New(ByVal folderPath As String, ByVal logo As Image, ByVal companyName As String, ByVal chips As IEnumerable(Of BxMcs51Chip))
            MyBase.New(chips)
            _folderPath = folderPath
            _logo = logo
            _companyName = companyName
            For i As Integer = 0 To Me.Count - 1
                Me(i).SetManufacturer(Me, i)
            Next
        End Sub

        Public ReadOnly Property FolderPath As String
            Get
                Return _folderPath
            End Get
        End Property

        Public ReadOnly Property CompanyLogo As Image
            Get
                Return _logo
            End Get
        End Property

        Public ReadOnly Property ComanyName As String
            Get
                Return _companyName
            End Get
        End Property

        Public ReadOnly Property ChipList As IList(Of BxMcs51Chip)
            Get
                Return Me
            End Get
        End Property

        ''' <summary>The manufacturer's position in the manufacturer list, or -1.</summary>
        Public ReadOnly Property Index As Integer
            Get
                Return BxMcs51ChipManufacturerList.GetInstance().IndexOf(Me)
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return _companyName
        End Function

    End Class

    ''' <summary>
    ''' Component giving the IDE's form the shared chip list.
    ''' </summary>
    Public Class BxMcs51ChipList
        Inherits Component

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            MyBase.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        <DefaultValue(CType(Nothing, Object))>
        Public Property ProgStudio As BxProgStudio
            Get
                Return BxMcs51ChipManufacturerList.GetInstance().ProgStudio
            End Get
            Set(ByVal value As BxProgStudio)
                BxMcs51ChipManufacturerList.GetInstance().ProgStudio = value
            End Set
        End Property

        <Browsable(False)>
        Public ReadOnly Property Manufacturers As BxMcs51ChipManufacturerList
            Get
                Return BxMcs51ChipManufacturerList.GetInstance()
            End Get
        End Property

    End Class

    ''' <summary>
    ''' A drop-down of every known microcontroller, listed as "manufacturer: chip".
    ''' </summary>
    Public Class BxChooseMcs51Microcontroller
        Inherits UserControl

        Private WithEvents ChipCombobox As ComboBox
        Private ReadOnly _chips As New List(Of BxMcs51Chip)

        Public Event SelectedChipChanged As EventHandler

        Public Sub New()
            MyBase.New()
            ChipCombobox = New ComboBox()
            ChipCombobox.DropDownStyle = ComboBoxStyle.DropDownList
            ChipCombobox.Dock = DockStyle.Top
            ChipCombobox.Name = "ChipCombobox"
            Me.Controls.Add(ChipCombobox)
            Me.Size = New Size(300, 24)
            FillList()
        End Sub

        Private Sub FillList()
            Dim list As BxMcs51ChipManufacturerList = BxMcs51ChipManufacturerList.GetInstance()
            ChipCombobox.BeginUpdate()
            ChipCombobox.Items.Clear()
            _chips.Clear()
            For Each manufacturer As BxMcs51ChipManufacturer In list
                For Each chip As BxMcs51Chip In manufacturer
                    _chips.Add(chip)
                    ChipCombobox.Items.Add(manufacturer.ComanyName & ": " & chip.Name)
                Next
            Next
            ChipCombobox.EndUpdate()
            Dim preset As BxMcs51Chip = list.Default8052
            If preset Is Nothing AndAlso _chips.Count > 0 Then preset = _chips(0)
            SelectedChip = preset
        End Sub

        ''' <summary>The chosen chip; Nothing while the list is empty.</summary>
        <DefaultValue(CType(Nothing, Object))>
        Public Property SelectedChip As BxMcs51Chip
            Get
                If ChipCombobox.SelectedIndex < 0 OrElse ChipCombobox.SelectedIndex >= _chips.Count Then Return Nothing
                Return _chips(ChipCombobox.SelectedIndex)
            End Get
            Set(ByVal value As BxMcs51Chip)
                If value Is Nothing Then Return
                ChipCombobox.SelectedIndex = _chips.IndexOf(value)
            End Set
        End Property

        Private Sub OnChipSelected(ByVal sender As Object, ByVal e As EventArgs) Handles ChipCombobox.SelectedIndexChanged
            RaiseEvent SelectedChipChanged(Me, EventArgs.Empty)
        End Sub

    End Class

End Namespace

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Clock dividers an MCS-51 core may run with (clock cycles per machine cycle).
    ''' </summary>
    Public Enum BXMCS51FrequencyDivider
        Div1 = 1
        Div2 = 2
        Div3 = 3
        Div4 = 4
        Div6 = 6
        Div12 = 12
    End Enum

    ''' <summary>
    ''' Labels of the module tree of the new-project dialog, given as string table numbers.
    ''' </summary>
    Public NotInheritable Class BxModuleStrings

        Private Sub New()
        End Sub

        ''' <summary>One label: its number in the string table (0 when it has none).</summary>
        Public NotInheritable Class Label
            Private ReadOnly _id As Integer

            Friend Sub New(ByVal id As Integer)
                _id = id
            End Sub

            Public ReadOnly Property TextStringId As Integer
                Get
                    Return _id
                End Get
            End Property
        End Class

        ''' <summary>The "Programmers" branch; its string number is not known, so it has none.</summary>
        Public Shared ReadOnly Property Label_Programmers As Label = New Label(0)

    End Class

End Namespace
