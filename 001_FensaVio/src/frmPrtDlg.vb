' Dialog for choosing printer or PDF output. Loading fills cboPrinter with the installed printers
' and selects the default one, and the radio buttons enable the controls for the chosen mode. OK
' checks the choice, builds a new cPrintSettings and sets IsOK before closing. Cancel closes with
' IsOK False and PrintersSettings Nothing. The caller reads both after the dialog closes and
' should set SingleDocDef first, because printer output takes its single-document flag from there.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Public Class frmPrtDlg
	''' <summary>
	''' Becomes True only after OK passes validation; Cancel or closing the window leaves it False.
	''' </summary>
	Protected m_IsOK As Boolean = False
	Protected m_PrintersSettings As cPrintSettings = Nothing
	
	'*****************************************************************************************
	'** Get the Cancellation status
	'*****************************************************************************************
	
	Public ReadOnly Property IsOK() As Boolean
		Get
			IsOK = m_IsOK
		End Get
	End Property
	
	'*****************************************************************************************
	'** Get Printer Setting print and single document
	'*****************************************************************************************
	
	Public ReadOnly Property PrintersSettings() As cPrintSettings
		Get
			PrintersSettings = m_PrintersSettings
		End Get
	End Property


	''' <summary>
	''' Gives SingleDoc for printer output, since chkSingleDoc is disabled in printer mode.
	''' </summary>
	Protected m_singleDocDef As Boolean
	Public Property SingleDocDef() As Boolean
		Get
			Return m_singleDocDef
		End Get
		Set(ByVal Value As Boolean)
			m_singleDocDef = Value
		End Set
	End Property

	'*****************************************************************************************
	'** Enable/Disable the print related controls
	'*****************************************************************************************
	
	Private Sub optPrinter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPrinter.CheckedChanged, optPDF.CheckedChanged
		EnabControls()
	End Sub
	
	Private Sub EnabControls()
		' View and single-document options apply only to PDF output, so they are disabled while a
		' printer is chosen.
		If optPrinter.Checked Then
			cboPrinter.Enabled = True
			cboPrinter.TabStop = True
			chkViewPDF.Enabled = False
			chkSingleDoc.Enabled = False
		Else
			cboPrinter.Enabled = False
			cboPrinter.TabStop = False
			chkViewPDF.Enabled = True
            chkSingleDoc.Enabled = True
		End If
	End Sub
	
	'*****************************************************************************************
	'** Add installed printer into cboPrinter combo box
	'*****************************************************************************************
	
	Public Sub LoadPrinters()
        ' A new PrinterSettings refers to the default printer, so PrinterName is the default's
        ' name.
        Dim defprinters As New Drawing.Printing.PrinterSettings
        Dim strDefaultPrinter As String = defprinters.PrinterName
        Dim nPrinter As Integer
        Dim nDefPrinter As Integer
		
		cboPrinter.Items.Clear()
		
		' Stays -1 if the default is not in the installed list, leaving nothing selected.
		nDefPrinter = -1
        For Each Strprinters As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            If Strprinters = strDefaultPrinter Then
                ' Add returns the new item's index, which is kept so the default can be selected.
                nPrinter = cboPrinter.Items.Add(Strprinters)
                nDefPrinter = nPrinter
            Else
                cboPrinter.Items.Add(Strprinters)
            End If
		Next 
		
		cboPrinter.SelectedIndex = nDefPrinter
	End Sub
	
	Private Sub frmPrtDlg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		LoadPrinters()
	End Sub
	
	'*****************************************************************************************
	'** Cancel printing
	'*****************************************************************************************
	
	Private Sub CancelBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
		Me.Close()
	End Sub
	
	Private Sub OKBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKBtn.Click
		If optPrinter.Checked Then
			' Only printer mode needs a selection; with none, the dialog stays open.
			If cboPrinter.SelectedIndex = -1 Then
				MsgBox("Please select a printer", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "   Invalid Option")
				Exit Sub
			End If
		End If

		' A new object on each OK, so values from an earlier OK are not carried over.
		m_PrintersSettings = New cPrintSettings
		m_PrintersSettings.IsPDF = optPDF.Checked
		If m_PrintersSettings.IsPDF Then
			m_PrintersSettings.VieWPDF = chkViewPDF.Checked
			m_PrintersSettings.SingleDoc = chkSingleDoc.Checked
		Else
            ' PrinterName is set only on this path.
            m_PrintersSettings.PrinterName = CStr(cboPrinter.SelectedItem)
            m_PrintersSettings.SingleDoc = SingleDocDef
        End If

        ' Set before Close so the caller sees True once the dialog returns.
        m_IsOK = True
        Me.Close()
	End Sub

End Class
