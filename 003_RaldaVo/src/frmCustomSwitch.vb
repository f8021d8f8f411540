' Edits stored field layouts for switch models: each manufacturer has one .inf file in the
' strStartup folder, and each model is a section in it. Six keys (Extension, Date, CO, Dial,
' Duration, Code) each hold a start and a length value. Leaving the manufacturer box checks
' whether that manufacturer's file exists. Leaving the model box then looks for a matching section
' and, if the user agrees, getParamBySwitch loads its values into the twelve boxes. Button1 writes
' the boxes back under the upper-cased model name and closes the form, Button2 closes without
' saving, and TrapKey limits every numeric box to digits and backspace.
Imports System.IO
Imports SMDRLib
Public Class frmCustomSwitch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each holds the array from splitting one key's value on "|", with element 0 as the start and
    ''' element 1 as the length.
    ''' </summary>
    Dim pExtension, pDate, pTrunk, pDial, pDuration, pCode As Object
    ''' <summary>
    ''' Set when the manufacturer box is validated and read when the model box is validated, so the
    ''' manufacturer check has to run first.
    ''' </summary>
    Dim IsManufacturer As Boolean
    ''' <summary>
    ''' Model text at the last model validation, used to skip a repeat lookup when the text has not
    ''' changed.
    ''' </summary>
    Dim strModel As String

    ''' <summary>
    ''' Compares every file name in strStartup with the manufacturer text plus ".inf", ignoring
    ''' case, and returns True on the first match. When nothing matches it falls through to the
    ''' default False. For example, "acme" matches a file named ACME.INF.
    ''' </summary>
    Private Function GetManufacturersFromInf() As Boolean

        Dim di As IO.DirectoryInfo = New IO.DirectoryInfo(strStartup)
        Dim F As FileInfo

        For Each F In di.GetFiles()
            If UCase(F.Name) = UCase(Me.txtManufacturer.Text & ".inf") Then
                Return True
            End If
        Next

    End Function

    ''' <summary>
    ''' Returns True only when the model matches a section and the user chooses OK. The match
    ''' ignores case, as Save writes section names in upper case.
    ''' </summary>
    Private Function GetModelFromInf(ByVal FileName As String) As Boolean
        Dim cIni As New IniFileReader(FileName)
        Dim StringItems As System.Collections.Specialized.StringCollection = cIni.AllSections
        Dim strArray() As String
        Dim i


        ' A file with no sections has nothing to compare, so the function keeps its default False.
        If StringItems.Count Then

            ReDim strArray(StringItems.Count - 1)
            StringItems.CopyTo(strArray, 0)

            For i = 0 To UBound(strArray)
                If UCase(Me.txtModel.Text) = UCase(strArray(i)) Then
                    Select Case MsgBox("A Definition File Already Exists For:" & txtManufacturer.Text & " " & Me.txtModel.Text & " Edit those settings ?", MsgBoxStyle.OKCancel, "Switch Exists")
                        Case MsgBoxResult.OK
                            ' On OK the section's values are loaded into the boxes before the
                            ' function reports True.
                            getParamBySwitch(txtManufacturer.Text, Me.txtModel.Text)
                            GetModelFromInf = True
                            Exit For
                        Case Else
                            GetModelFromInf = False
                    End Select

                End If
            Next

        End If

        cIni = Nothing


    End Function


    ''' <summary>
    ''' Opens the manufacturer's file under its upper-cased name and reads six keys from the section
    ''' named by switch. It splits each key on "|" and puts element 0 in the Start box and element 1
    ''' in the Length box. For example, Extension=3|4 gives ExtStart "3" and ExtLength "4". Each
    ''' value needs at least one "|" for index 1 to exist.
    ''' </summary>
    Public Function getParamBySwitch(ByVal manufacturer As String, ByVal [switch] As String) As String

        Dim cFile As New IniFileReader(strStartup & "\" & UCase(manufacturer) & ".inf")

        pExtension = Split(cFile.GetIniValue([switch], "Extension"), "|")
        pDate = Split(cFile.GetIniValue([switch], "Date"), "|")
        pTrunk = Split(cFile.GetIniValue([switch], "CO"), "|")
        pDial = Split(cFile.GetIniValue([switch], "Dial"), "|")
        pDuration = Split(cFile.GetIniValue([switch], "Duration"), "|")
        pCode = Split(cFile.GetIniValue([switch], "Code"), "|")

        cFile = Nothing

        txtExtStart.Text = pExtension(0)
        txtExtLength.Text = pExtension(1)
        txtDateStart.Text = pDate(0)
        txtDateLength.Text = pDate(1)
        txtCOStart.Text = pTrunk(0)
        txtCOLength.Text = pTrunk(1)
        txtDialStart.Text = pDial(0)
        txtDialLength.Text = pDial(1)
        txtDurStart.Text = pDuration(0)
        txtDurLength.Text = pDuration(1)
        txtCodeStart.Text = pCode(0)
        txtCodeLength.Text = pCode(1)

    End Function

    Private Sub txtManufacturer_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtManufacturer.Validating
        ' Records whether a definition file exists for the typed manufacturer, for use by the
        ' model check.
        IsManufacturer = GetManufacturersFromInf()
    End Sub

    Private Sub txtModel_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtModel.Validating

        ' Tabbing through the box without changing the model does not prompt again.
        If Not txtModel.Text = strModel Then

            strModel = Me.txtModel.Text
            Me.Cursor = Cursors.WaitCursor

            If IsManufacturer Then
                If Not GetModelFromInf(strStartup & "\" & UCase(Me.txtManufacturer.Text) & ".inf") Then
                    ' Cancelling keeps focus in the model box whenever GetModelFromInf returns
                    ' False.
                    e.Cancel = True
                End If
            End If


            Me.Cursor = Cursors.Default

        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Select Case MsgBox("Save Definition for:" & UCase(Me.txtModel.Text) & " ?", MsgBoxStyle.YesNo)
            Case MsgBoxResult.Yes
                ' With an empty manufacturer there is no file to write, so the user is asked for a
                ' name and the form stays open.
                If Not Me.txtManufacturer.Text = "" Then

                    ' The manufacturer in the file name and the section name are upper-cased, so a
                    ' manufacturer or model typed in any case writes to the same entry.
                    Dim cIni As New IniFileReader(strStartup & "\" & UCase(Me.txtManufacturer.Text) & ".inf")

                    ' Each key is written as "start|length", the format getParamBySwitch splits on
                    ' load.
                    cIni.SetIniValue(UCase(Me.txtModel.Text), "Extension", Me.txtExtStart.Text & "|" & Me.txtExtLength.Text)
                    cIni.SetIniValue(UCase(Me.txtModel.Text), "Date", Me.txtDateStart.Text & "|" & Me.txtDateLength.Text)
                    cIni.SetIniValue(UCase(Me.txtModel.Text), "CO", Me.txtCOStart.Text & "|" & Me.txtCOLength.Text)
                    cIni.SetIniValue(UCase(Me.txtModel.Text), "Dial", Me.txtDialStart.Text & "|" & Me.txtDialLength.Text)
                    cIni.SetIniValue(UCase(Me.txtModel.Text), "Duration", Me.txtDurStart.Text & "|" & Me.txtDurLength.Text)
                    cIni.SetIniValue(UCase(Me.txtModel.Text), "Code", Me.txtCodeStart.Text & "|" & Me.txtCodeLength.Text)

                    ' The file is written by saving XmlDoc to the same path it was opened from.
                    cIni.XmlDoc.Save(strStartup & "\" & UCase(Me.txtManufacturer.Text) & ".inf")

                    cIni = Nothing

                    Me.Close()

                Else
                    MsgBox("You Must Enter A Name", MsgBoxStyle.Exclamation)

                End If

        End Select

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns False, letting the key through, only for digits 0 to 9 (codes 48 to 57) and
    ''' backspace (code 8). For example, "5" is code 53 and passes, while "a" is code 97 and returns
    ''' True.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String) As Boolean

        If (KCode >= Asc("0") And KCode <= Asc("9")) Or KCode = 8 Then
            TrapKey = False
        Else
            TrapKey = True
        End If

    End Function

    Private Sub txtExtStart_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtExtStart.KeyPress
        ' Setting Handled to True discards the key so the box never receives it. The same one-line
        ' handler is repeated for each of the twelve start and length boxes.
        e.Handled = TrapKey(Asc(e.KeyChar))
    End Sub

    Private Sub txtCodeLength_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCodeLength.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar))
    End Sub

    Private Sub txtCodeStart_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCodeStart.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar))
    End Sub

    Private Sub txtCOLength_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCOLength.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar))
    End Sub

    Private Sub txtCOStart_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCOStart.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar))
    End Sub

    Private Sub txtDateLength_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDateLength.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar))
    End Sub

    Private Sub txtDateStart_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDateStart.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar))
    End Sub

    Private Sub txtDialLength_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDialLength.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar))
    End Sub

    Private Sub txtDialStart_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDialStart.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar))
    End Sub

    Private Sub txtDurLength_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDurLength.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar))
    End Sub

    Private Sub txtDurStart_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDurStart.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar))
    End Sub

    Private Sub txtExtLength_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtExtLength.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar))
    End Sub
End Class
