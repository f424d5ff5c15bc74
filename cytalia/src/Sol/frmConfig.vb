' Declares the fields of a designer-generated Windows Forms settings dialog: references to check
' boxes, text boxes, labels, group boxes, radio buttons, buttons and tab pages. It also holds
' Korean message constants for input checks and private strings named as default file settings.
' Each control field is declared WithEvents, so it can be bound to handlers through Handles
' clauses. Reassigning such a field moves those bindings to the new control, and a field stays
' Nothing until it is assigned.
Imports cytalia.Admin
Imports cytalia.Admin.Config
Imports cytalia.CadCommon
Imports cytalia.Simulation.BeamPick


Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmConfig
    Inherits System.Windows.Forms.Form

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer


    Friend WithEvents chkLineWeightOnAtNumberLayerCommand As CheckBox
    Friend WithEvents txtSanBlock_ItemDecPoint As TextBox
    Friend WithEvents lblSanBlock_ItemDecPoint As Label
    Friend WithEvents txtRoomInfoTextHeight As TextBox
    Friend WithEvents lblRoomInfoTextHeight As Label

    Friend WithEvents gbRoomInfo As GroupBox
    Friend WithEvents chkRoomInfoWindow As CheckBox
    Friend WithEvents chkRoomInfoHeight As CheckBox
    Friend WithEvents chkRoomInfoLongSide As CheckBox
    Friend WithEvents chkRoomInfoShortSide As CheckBox
    Friend WithEvents chkRoomInfoLength As CheckBox
    Friend WithEvents chkRoomInfoFenceLength As CheckBox
    Friend WithEvents chkRoomInfoArea As CheckBox

    Friend WithEvents txtBeamConnectDistance As TextBox
    Friend WithEvents lblBeamConnectDistance As Label
    Friend WithEvents txtAutoLineMinDistance As TextBox
    Friend WithEvents lblAutoLineMinDistance As Label
    Friend WithEvents txtAutoLineMaxDistance As TextBox
    Friend WithEvents lblAutoLineMaxDistance As Label

    Friend WithEvents gbCmdToolExcelExport1 As GroupBox
    Friend WithEvents lblExcelExportBackColorImage As Label
    Friend WithEvents btnExcelExportBackColorImage As Button
    Friend WithEvents optExcelExportNewSheet As RadioButton
    Friend WithEvents optExcelExportSelectCell As RadioButton
    Friend WithEvents gbCmdToolExcelExport2 As GroupBox
    Friend WithEvents optExcelExportImageVert As RadioButton
    Friend WithEvents optExcelExportImageHori As RadioButton
    Friend WithEvents txtExcelExportImageSize As TextBox
    Friend WithEvents tpRebar As TabPage
    Friend WithEvents btnRebar_Delete As Button
    Friend WithEvents btnRebar_AddNewLine As Button
    Friend WithEvents lblRebarLengthsDescription As Label
    Friend WithEvents txtRebarLengths As TextBox
    Friend WithEvents lblRebarLengths As Label

    Friend WithEvents chkQAYPreview As CheckBox
    Friend WithEvents gbBlockStartNumber As GroupBox
    Friend WithEvents txtBlockStartNumber As TextBox
    Friend WithEvents gbDuplicate As GroupBox
    Friend WithEvents lblDuplicateDec As Label
    Friend WithEvents txtDuplicateDec As TextBox
    Friend WithEvents gbChamferRadius As GroupBox
    Friend WithEvents txtChamferRadius As TextBox

    Friend WithEvents tbNormal2 As TabPage
    Friend WithEvents gbLineLengthMakeSort As GroupBox
    Friend WithEvents optLineLengthMakeSortSmall As RadioButton
    Friend WithEvents optLineLengthMakeSortBig As RadioButton
    Friend WithEvents chkLineLengthMakeUseStartPointBox As CheckBox
    Friend WithEvents chkRoomInfoFenceLengthHeight As CheckBox
    Friend WithEvents chkRoomInfoAreaHeight As CheckBox

    ''' <summary>
    ''' This message says a text size may contain digits only, and the next says a text size cannot
    ''' be set to zero.
    ''' </summary>
    Private Const _ERRMSG_NUMONLY As String = "글자 크기는 숫자만 가능합니다."
    Private Const _ERRMSG_NOTZERO As String = "글자 크기는 '0'으로 설정할 수 없습니다."
    ''' <summary>
    ''' These two messages report that an adjustment variable value is missing and that adjustment
    ''' variable values are duplicated.
    ''' </summary>
    Private Const _ERRMSG_VARNOTHING As String = "조정변수 값이 없습니다."
    Private Const _ERRMSG_VARDUPLICATE As String = "조정변수 값이 중복됩니다."
    ''' <summary>
    ''' Generic message saying that no value is present.
    ''' </summary>
    Private Const _ERRMSG_NOTVALUE As String = "값이 없습니다."

    ''' <summary>
    ''' vbCrLf splits the message into two lines, with the characters not allowed in a layer name on
    ''' the second line. The doubled quote at the end of the literal yields one literal double-quote
    ''' character in that list.
    ''' </summary>
    Private Const _ERRMSG_LAYERNAMEFALT As String = "레이어에 사용할 수 없는 문자" & vbCrLf & _
                                                    "[]<>/\:;?*|,=`#~%"""

#Region "멤버 변수"

    '20200805 추가
    Private VarDicFile_Default As String
    ''' <summary>
    ''' These default-named strings are only declared in this part of the class and receive no value
    ''' here, so each starts as Nothing.
    ''' </summary>
    Private SanDicFile_Default As String
    Private WorkFile_Default As String
    Private MainFile_Default As String
    Private MainSubFile_Default As String
#End Region


End Class
End Namespace
