' Stand-in for the maker's shared print-range screen Frmプリント範囲: entry area, check boxes, radios,
' header and key strip built from the item definitions; raises Frmプリント範囲_Out for each key.
Imports System.Data.OracleClient

Namespace Global.Frmプリント範囲

    Public Structure udt項目Data
        Public mstrName As String
        Public mintFlag As Integer
        Public mintKey As Integer
        Public mintPosX As Integer
        Public mintPosY As Integer
        Public mintIndex As Integer
        Public mintTabStop As Integer
        Public mintHome As Integer
        Public mintOrder As Integer
        Public mintNoteFlag As Integer
        Public mstrNoteContents As String
        Public mintToTxtFlag As Integer
        Public mlngInitFrom As Long
        Public mlngInitTo As Long
        Public mintNnsMaxByte As Integer
        Public mintCopyFlag As Integer
        Public mstrMemo1 As String
        Public mstrMemo2 As String
    End Structure

    Public Structure udtCommandData
        Public mstrConnand As String
    End Structure

    ''' <summary>A group of up to six check boxes or radio buttons.</summary>
    Public Structure udtボックス項目Data
        Public mintFlag As Integer
        Public mstrGbxNm As String
        Public mintLocationX As Integer
        Public mintLocationY As Integer
        Public mintSizeWidth As Integer
        Public mintSizeHeight As Integer
        Public mblnchkNm1Flag As Boolean
        Public mintchkNm1_X As Integer
        Public mintchkNm1_Y As Integer
        Public mstrchkNm1 As String
        Public mblnchkNm1_Chk As Boolean
        Public mblnchkNm2Flag As Boolean
        Public mintchkNm2_X As Integer
        Public mintchkNm2_Y As Integer
        Public mstrchkNm2 As String
        Public mblnchkNm2_Chk As Boolean
        Public mblnchkNm3Flag As Boolean
        Public mintchkNm3_X As Integer
        Public mintchkNm3_Y As Integer
        Public mstrchkNm3 As String
        Public mblnchkNm3_Chk As Boolean
        Public mblnchkNm4Flag As Boolean
        Public mintchkNm4_X As Integer
        Public mintchkNm4_Y As Integer
        Public mstrchkNm4 As String
        Public mblnchkNm4_Chk As Boolean
        Public mblnchkNm5Flag As Boolean
        Public mintchkNm5_X As Integer
        Public mintchkNm5_Y As Integer
        Public mstrchkNm5 As String
        Public mblnchkNm5_Chk As Boolean
        Public mblnchkNm6Flag As Boolean
        Public mintchkNm6_X As Integer
        Public mintchkNm6_Y As Integer
        Public mstrchkNm6 As String
        Public mblnchkNm6_Chk As Boolean
    End Structure

    Public Class mFrmプリント範囲
        Inherits Form

        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_ShownGo()

        Public mcnnMate As OracleConnection
        Public Property gobjCommDB As clsCommDB.mclsCommDB
        Public mstr画面定義_File As String
        Public gudt項目Data() As udt項目Data
        Public gudtCommandData() As udtCommandData
        Public gudtチェックボックス項目Data() As udtボックス項目Data
        Public gudtラジオボックス項目Data() As udtボックス項目Data
        Public Fkey(24) As Boolean
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean
        Public glngIni担当者 As Long

        Public WithEvents CntHP As New cntHaedPanel86.cntHeadPanel86
        Public WithEvents CntFP As New cntFkeyPanel86.cntFkeyPanel86
        Public chk1_1 As New CheckBox
        Public chk1_2 As New CheckBox
        Public chk1_3 As New CheckBox
        Public rbn2_1 As New RadioButton
        Public rbn2_2 As New RadioButton
        Public rbn2_3 As New RadioButton
        Public rbn2_4 As New RadioButton
        Public rbn2_5 As New RadioButton
        Public rbn2_6 As New RadioButton
        Public txt店舗From As New NnsTextBox.NnsTextBox
        Public txt店舗To As New NnsTextBox.NnsTextBox
        Public txt年月From As New NnsTextBox.NnsTextBox
        Public txt日付From As New NnsTextBox.NnsTextBox
        Public txt日付To As New NnsTextBox.NnsTextBox
        Public txtレジFrom As New NnsTextBox.NnsTextBox
        Public txtレジTo As New NnsTextBox.NnsTextBox

        Public Sub subFkey_Function()
        End Sub

        Public Function fncTenpo_Nm_Get(ByVal lngTenpo As Long) As String
            Return ""
        End Function

    End Class

End Namespace
