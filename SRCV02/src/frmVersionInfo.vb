' Shows the program version when the form loads. The label wording depends on Pub.pLanguageID, and
' the major, minor and build numbers come from SRCV02.EXE in the program folder. The numbers are
' joined with dots.
Partial Public Class frmVersionInfo

    ' This form display the version of the program. The information is read when program is run

    '*********************************************************************************************************
    ' Form load
    Private Sub frmVersionInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strBuild As String
        Dim strMain As String
        Dim strMinor As String
        Dim strVersion As String

        If Pub.pLanguageID = 1 Then
            strVersion = "SRCV02 Versione "
        Else
            strVersion = "SRCV02 Version "
        End If

        ' Each call reads the file's version resource again. The integer parts become strings when
        ' they are assigned.
        strMain = FileVersionInfo.GetVersionInfo(pCurDir & "\" & "SRCV02.EXE").FileMajorPart
        strMinor = FileVersionInfo.GetVersionInfo(pCurDir & "\" & "SRCV02.EXE").FileMinorPart
        strBuild = FileVersionInfo.GetVersionInfo(pCurDir & "\" & "SRCV02.EXE").FileBuildPart
        ' All the operands are strings, so + joins them. For example, major 2, minor 1 and build 5
        ' give "SRCV02 Version 2.1.5".
        lblVersion.Text = strVersion + strMain + "." + strMinor + "." + strBuild

    End Sub

    '*********************************************************************************************************
    ' User clicked OK button
    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click

        Me.Close()

    End Sub
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
    End Sub

End Class
