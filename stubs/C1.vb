' Stand-ins for the ComponentOne controls on fmMain (C1DockingTab, C1FlexGridClassic, C1SizerLight),
' which no registry here serves: plain Windows Forms controls with only the members that fmMain uses.
' The look properties only keep their value.
Imports System.ComponentModel

Namespace C1.Win.C1Command

  Public Enum ButtonLayoutEnum
    Horizontal
    Vertical
  End Enum

  Public Enum TabStyleEnum
    [Default]
    PropertyPage3D
  End Enum

  Public Enum VisualStyle
    Custom
    Office2007Blue
  End Enum

  '頁籤: TabControl
  Public Class C1DockingTab
    Inherits TabControl
    Implements ISupportInitialize

    Public Property SelectedTabBold As Boolean
    Public Property TabAreaBorder As Boolean
    Public Property TabLayout As ButtonLayoutEnum
    Public Property TabStyle As TabStyleEnum
    Public Property TabsSpacing As Integer
    Public Property VisualStyle As Global.C1.Win.C1Command.VisualStyle
    Public Property VisualStyleBase As Global.C1.Win.C1Command.VisualStyle

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
  End Class

  Public Class C1DockingTabPage
    Inherits TabPage

    Public Property CaptionText As String
  End Class

End Namespace

Namespace C1.Win.C1FlexGrid

  Public Enum VisualStyle
    Custom
    Office2010Blue
  End Enum

End Namespace

Namespace C1.Win.C1FlexGrid.Classic

  Public Enum SelModeSettings
    Free
    ByRow
  End Enum

  '表格: ListView 的詳細資料檢視, 第0列為標題列
  Public Class C1FlexGridClassic
    Inherits ListView
    Implements ISupportInitialize

    Public Property ColumnInfo As String
    Public Property ExtendLastCol As Boolean
    Public Property FixedCols As Integer
    Public Property GridColorFixed As Color
    Public Property NodeClosedPicture As Image
    Public Property NodeOpenPicture As Image
    Public Property OutlineCol As Integer
    Public Property RowHeightMin As Integer
    Public Property SelectionMode As SelModeSettings
    Public Property StyleInfo As String
    Public Property TreeColor As Color
    Public Property VisualStyle As Global.C1.Win.C1FlexGrid.VisualStyle

    Public Sub New()
      View = View.Details
      FullRowSelect = True
      GridLines = True
      HideSelection = False
    End Sub

    Public Property Cols As Integer
      Get
        Return Columns.Count
      End Get
      Set(value As Integer)
        Do While Columns.Count > value
          Columns.RemoveAt(Columns.Count - 1)
        Loop
        Do While Columns.Count < value
          Columns.Add("")
        Loop
      End Set
    End Property

    Public Property Rows As Integer
      Get
        Return Items.Count + 1
      End Get
      Set(value As Integer)
        Do While Items.Count > value - 1
          Items.RemoveAt(Items.Count - 1)
        Loop
        Do While Items.Count < value - 1
          AddItem("")
        Loop
      End Set
    End Property

    Public Property Row As Integer
      Get
        If SelectedIndices.Count = 0 Then Return -1
        Return SelectedIndices(0) + 1
      End Get
      Set(value As Integer)
        SelectedItems.Clear()
        If value < 1 Then Return
        Items(value - 1).Selected = True
        Items(value - 1).EnsureVisible()
      End Set
    End Property

    Public Property TextMatrix(ByVal piRow As Integer, ByVal piCol As Integer) As String
      Get
        If piRow = 0 Then Return Columns(piCol).Text
        Return Cell(piRow, piCol).Text
      End Get
      Set(value As String)
        If piRow = 0 Then
          Columns(piCol).Text = value
        Else
          Cell(piRow, piCol).Text = value
        End If
      End Set
    End Property

    Private Function Cell(ByVal piRow As Integer, ByVal piCol As Integer) As ListViewItem.ListViewSubItem
      Dim oItem As ListViewItem = Items(piRow - 1)
      Do While oItem.SubItems.Count <= piCol
        oItem.SubItems.Add("")
      Loop
      Return oItem.SubItems(piCol)
    End Function

    Public Property ColWidth(ByVal piCol As Integer) As Integer
      Get
        Return Columns(piCol).Width
      End Get
      Set(value As Integer)
        Columns(piCol).Width = value
      End Set
    End Property

    'Tab 分隔的各欄文字加為最後一列
    Public Sub AddItem(ByVal psItem As String)
      Items.Add(New ListViewItem(Split(psItem, vbTab)))
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
  End Class

End Namespace

Namespace C1.Win.C1Sizer

  '版面隨視窗縮放: 此處保持原版面
  Public Class C1SizerLight
    Inherits Component
    Implements ISupportInitialize

    Public Property ResizeFonts As Boolean

    Public Sub New(ByVal pContainer As IContainer)
      pContainer.Add(Me)
    End Sub

    ''' <summary>
    ''' The empty body and the stored ResizeFonts keep the form at its designed layout. The real
    ''' C1SizerLight, with auto-resize on, moves and scales the form's controls as the form is
    ''' resized, and scales their fonts too when ResizeFonts is set.
    ''' </summary>
    Public Sub SetAutoResize(ByVal pForm As Form, ByVal pbAuto As Boolean)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
  End Class

End Namespace
