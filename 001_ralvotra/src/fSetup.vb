' Declares the designer-managed half of a form derived from fSkin: every child control as a
' WithEvents field, three public events (SaveWorkspace, LoadWorkspace, UpdateUserCode), and the
' private state the form's other code works with. Construction runs the base constructor, then
' InitializeComponent to create and place the controls, then afterinitialize. That order means any
' later setup sees controls that already exist and arrays that are already allocated. Dispose
' releases the components container only on an explicit dispose, and it always hands control on to
' the base form.
Imports telmevia.sSkin
Imports atscontrols2.atscontrols2
Imports atscontrols.sExtensions
Imports atscontrols.atscontrols
Imports solrenoron.galvefen
Imports solrenoron.solrenoron
Imports ixleza.mdlConstants
Imports ixleza.ouftnum1
Imports ixleza.ats
Imports atscontrols.icExtensions

Partial Public Class fSetup
    Inherits telmevia.fSkin

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes each control reachable from any code in the same assembly. WithEvents lets
    ''' methods with Handles clauses attach to it. Assigning a new control to one of these fields
    ''' detaches those handlers from the old instance and attaches them to the new one, so
    ''' reassigning a field after InitializeComponent silently moves its event wiring.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SButton1 As telmevia.sButton
    Friend WithEvents icPanel1 As lanradex.icPanel
    Friend WithEvents SButton5 As telmevia.sButton
    Friend WithEvents SFrameLabel1 As telmevia.sFrameLabel
    ''' <summary>
    ''' Radio buttons clear each other only among siblings in the same parent container. Which of
    ''' these RadioButton fields exclude one another therefore depends on the panel each is placed
    ''' in during InitializeComponent, not on their names or numbering.
    ''' </summary>
    Friend WithEvents LRadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents LRadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents UcMsgTextBox1 As lanradex.ucMsgTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents SFrameLabel2 As telmevia.sFrameLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal kept within the control's Minimum and Maximum. Converting
    ''' it with CInt rounds halves to even, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' ShowDialog returns DialogResult.OK only when the user confirms a file. FileName keeps its
    ''' previous value after a cancel, so the result must be checked before FileName is read.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SButton7 As telmevia.sButton
    Friend WithEvents SButton10 As telmevia.sButton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents UcJoystick1 As atscontrols2.ucJoystick
    Friend WithEvents UcMenuBar1 As atscontrols2.ucMenuBar
    Friend WithEvents IcPanel2 As lanradex.icPanel
    Friend WithEvents SFrameLabel4 As telmevia.sFrameLabel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents SFrameLabel5 As telmevia.sFrameLabel
    Friend WithEvents SButton9 As telmevia.sButton
    Friend WithEvents UcMsgTextBox2 As lanradex.ucMsgTextBox
    Friend WithEvents SButton6 As telmevia.sButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents UcMsgTextBox3 As lanradex.ucMsgTextBox
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label14 As System.Windows.Forms.Label
    ''' <summary>
    ''' A CheckBox raises CheckedChanged both for user clicks and for code that sets Checked.
    ''' Loading stored values into these controls therefore also runs their handlers.
    ''' </summary>
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents RadioButton19 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton21 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton20 As System.Windows.Forms.RadioButton
    Friend WithEvents SListBox1 As telmevia.sListBox
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton23 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton24 As System.Windows.Forms.RadioButton
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents SListBox2 As telmevia.sListBox
    Friend WithEvents SButton2 As telmevia.sButton
    Friend WithEvents SButton8 As telmevia.sButton
    Friend WithEvents SButton4 As telmevia.sButton
    Friend WithEvents UcMsgTextBox5 As lanradex.ucMsgTextBox
    Friend WithEvents SButton3 As telmevia.sButton
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents SSlider1 As telmevia.sSlider
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents UcMsgTextBox6 As lanradex.ucMsgTextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents SButton11 As telmevia.sButton
    Friend WithEvents SButton12 As telmevia.sButton
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton22 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton25 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton26 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton27 As System.Windows.Forms.RadioButton
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents RadioButton28 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton18 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton17 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton15 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton14 As System.Windows.Forms.RadioButton
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents RadioButton16 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As lanradex.icNoPasteTextBox
    Friend WithEvents SFrameLabel3 As telmevia.sFrameLabel
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents SComboBox4 As telmevia.sComboBox
    Friend WithEvents SComboBox2 As telmevia.sComboBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents SComboBox1 As telmevia.sComboBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents SPanel1 As telmevia.sPanel
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents RadioButton29 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton30 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RadioButton31 As System.Windows.Forms.RadioButton
    Friend WithEvents UcMsgTextBox7 As lanradex.ucMsgTextBox
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents UcMsgTextBox8 As lanradex.ucMsgTextBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents SButton13 As telmevia.sButton
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents LRadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown8 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown9 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents IcImageBox2 As ixleza.icImageBox
    Friend WithEvents IcImageBox3 As ixleza.icImageBox
    Friend WithEvents LIcImageBox1 As ixleza.icImageBox
    Friend WithEvents IcImageBox4 As ixleza.icImageBox
    Friend WithEvents LIcImageBox3 As ixleza.icImageBox
    Friend WithEvents LIcImageBox2 As ixleza.icImageBox
    Friend WithEvents IcImageBox8 As ixleza.icImageBox
    Friend WithEvents IcImageBox9 As ixleza.icImageBox
    Friend WithEvents IcImageBox10 As ixleza.icImageBox
    Friend WithEvents IcImageBox12 As ixleza.icImageBox
    Friend WithEvents IcImageBox11 As ixleza.icImageBox
    Friend WithEvents IcImageBox15 As ixleza.icImageBox
    Friend WithEvents IcImageBox14 As ixleza.icImageBox
    Friend WithEvents IcImageBox13 As ixleza.icImageBox
    Friend WithEvents IcImageBox19 As ixleza.icImageBox
    Friend WithEvents IcImageBox18 As ixleza.icImageBox
    Friend WithEvents IcImageBox17 As ixleza.icImageBox
    Friend WithEvents IcImageBox16 As ixleza.icImageBox
    Friend WithEvents IcImageBox20 As ixleza.icImageBox
    Friend WithEvents IcImageBox21 As ixleza.icImageBox
    Friend WithEvents IcImageBox22 As ixleza.icImageBox
    Friend WithEvents IcImageBox23 As ixleza.icImageBox
    Friend WithEvents IcImageBox24 As ixleza.icImageBox
    Friend WithEvents LIcImageBox4 As ixleza.icImageBox
    Friend WithEvents LRadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents LIcImageBox5 As ixleza.icImageBox
    Friend WithEvents LRadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel19 As System.Windows.Forms.Panel

    'Events
    Public Event SaveWorkspace As SaveWorkspaceEventHandler
    ''' <summary>
    ''' Raising any of these events with no subscribers does nothing, because RaiseEvent in Visual
    ''' Basic checks for an attached handler first. Each delegate type fixes the arguments its
    ''' handlers receive.
    ''' </summary>
    Public Event LoadWorkspace As LoadWorkspaceEventHandler
    Public Event UpdateUserCode As UpdateUserCodeEventHandler

    'Constants
    Private Const DEFAULTSYMBOLSIZE As Integer = 24
    ''' <summary>
    ''' The leading space and dash mean a concatenation such as "Work" &amp; AUTOLOAD yields "Work -
    ''' AUTO". Any code that matches or strips this suffix must use all seven characters exactly.
    ''' </summary>
    Private Const AUTOLOAD As String = " - AUTO"

    'Private variables
    Private localptzsensitivity As Integer
    ''' <summary>
    ''' Starts at 0, like every Integer field, until code assigns it.
    ''' </summary>
    Private localpilotmode As Integer
    ''' <summary>
    ''' Starts False, as every Boolean field does before the constructor body runs.
    ''' </summary>
    Private updateflag As Boolean
    ''' <summary>
    ''' Starts False. Like updateflag, it is a plain field with no locking, so it is only consistent
    ''' when read and written on the UI thread that owns the form.
    ''' </summary>
    Private eventblockflag As Boolean
    ''' <summary>
    ''' Visual Basic array bounds are inclusive upper limits, so (49) allocates 50 elements, indexed
    ''' 0 through 49 and all 0 at first. Index 50 throws IndexOutOfRangeException.
    ''' </summary>
    Private workspaceids(49) As Integer
    ''' <summary>
    ''' Declared without bounds, so it is Nothing until a ReDim or assignment. Reading Length or an
    ''' element before then throws NullReferenceException.
    ''' </summary>
    Private localviewids() As Integer
    ''' <summary>
    ''' Holds 20 slots, indexed 0 through 19, allocated when the instance's fields are initialized,
    ''' before InitializeComponent runs.
    ''' </summary>
    Private localjoybuttonconfiguration(19) As cJoyButton
    ''' <summary>
    ''' Declare binds to the ANSI entry point of the Windows PlaySound function, and String
    ''' arguments are marshalled as ANSI text by default for Declare. dwFlags is unsigned 32-bit,
    ''' matching the native DWORD, so flag values above Int32.MaxValue fit without overflow.
    ''' </summary>
    Private Declare Function PlaySound Lib "winmm.dll" Alias "PlaySoundA" (ByVal lpszName As String, ByVal hModule As Integer, ByVal dwFlags As UInt32) As Integer

    ''' <summary>
    ''' The base fSkin constructor runs first, followed by the field initializers that allocate
    ''' workspaceids and localjoybuttonconfiguration, and only then this body.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent, so the controls it touches already exist. Calling it
        ' earlier would find the WithEvents fields still Nothing and throw on first use.
        afterinitialize()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True for an explicit Dispose call and False for finalization. Managed
        ' components are released only in the first case. The Nothing check covers a form whose
        ' container was never created.
        If disposing AndAlso components IsNot Nothing Then
            ' Disposing the container disposes every component added to it, such as the
            ' OpenFileDialog if InitializeComponent registered it there.
            components.Dispose()
        End If
        ' Called on both paths so the base form always releases its own window handle and
        ' resources. Skipping it would leave them to finalization.
        MyBase.Dispose(disposing)
    End Sub

End Class
