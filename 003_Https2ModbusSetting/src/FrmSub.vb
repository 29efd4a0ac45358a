' Designer-side half of a Windows Forms form: it disposes the component container when the form is
' closed, and declares the form's buttons, labels and list boxes, three modification flags, three
' file-name strings and a bitmap.
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmSub
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose, not from the finalizer, and
            ' only if the designer created the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the class bind handlers to these controls.
    ''' </summary>
    Friend WithEvents Btn_Cladd As Button
    Friend WithEvents Btn_Dladd As Button
    Friend WithEvents Lbl_CCount As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Btn_CloudDel As Button
    Friend WithEvents LBox_CloudList_Val As ListBox
    Friend WithEvents Btn_CloudAdd As Button
    Friend WithEvents Btn_CloudMod As Button
    Friend WithEvents Label29 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Lbl_Modbus_Connect As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Lbl_Limit As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents Lbl_FMax As Label
    Friend WithEvents Lbl_CloudListMAX As Label
    Friend WithEvents LBox_CloudList_View As ListBox
    Friend WithEvents Lbl_CMax As Label

    '수정 여부를 확인합니다.
    Private flgModify_MA As Boolean
    Private flgModify_MD As Boolean
    Private flgModify_C As Boolean
    '파일 제목을 확인합니다.
    Private sAfile, sDfile, sCfile As String
    Private animatedImage As Bitmap
End Class
