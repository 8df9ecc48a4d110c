' Stand-in for the shared print-range screen (Frmプリント範囲): the element types of the screen
' definition that the program and the screen share. Written for this project from its callers.
Namespace Frmプリント範囲

    Public Structure udtCommandData
        Public mstrConnand As String
    End Structure

    ''' <summary>One input of the screen: flag 1 a From/To range, 10 or 11 a free choice, 0 hidden.</summary>
    Public Structure udt項目Data
        Public mstrName As String
        Public mintFlag, mintKey, mintPosX, mintPosY, mintIndex, mintTabStop, mintHome, mintOrder As Integer
        Public mintNoteFlag As Integer
        Public mstrNoteContents As String
        Public mintToTxtFlag As Integer
        Public mstrInitFrom, mstrInitTo As String
        Public mlngInitFrom, mlngInitTo As Long
        Public mintNnsMaxByte, mintCopyFlag As Integer
        Public mstrMemo1, mstrMemo2 As String
    End Structure

    ''' <summary>A group of six check boxes or radio buttons.</summary>
    Public Structure udtボックス項目Data
        Public mintFlag As Integer
        Public mstrGbxNm As String
        Public mintLocationX, mintLocationY, mintSizeWidth, mintSizeHeight As Integer
        Public mblnchkNm1Flag As Boolean
        Public mintchkNm1_X, mintchkNm1_Y As Integer
        Public mstrchkNm1 As String
        Public mblnchkNm1_Chk As Boolean
        Public mblnchkNm2Flag As Boolean
        Public mintchkNm2_X, mintchkNm2_Y As Integer
        Public mstrchkNm2 As String
        Public mblnchkNm2_Chk As Boolean
        Public mblnchkNm3Flag As Boolean
        Public mintchkNm3_X, mintchkNm3_Y As Integer
        Public mstrchkNm3 As String
        Public mblnchkNm3_Chk As Boolean
        Public mblnchkNm4Flag As Boolean
        Public mintchkNm4_X, mintchkNm4_Y As Integer
        Public mstrchkNm4 As String
        Public mblnchkNm4_Chk As Boolean
        Public mblnchkNm5Flag As Boolean
        Public mintchkNm5_X, mintchkNm5_Y As Integer
        Public mstrchkNm5 As String
        Public mblnchkNm5_Chk As Boolean
        Public mblnchkNm6Flag As Boolean
        Public mintchkNm6_X, mintchkNm6_Y As Integer
        Public mstrchkNm6 As String
        Public mblnchkNm6_Chk As Boolean
    End Structure

End Namespace
