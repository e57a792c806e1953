' Dialog form for entering or editing a tool record. Properties wrap the designer's text boxes and
' type list: number and location read uppercased, and stock values that are not whole numbers read
' as 1. The parameterised constructor fills the controls and, in modify mode, remembers the tool
' number so the duplicate check can skip it. Validating handlers turn the number and location into
' barcode IDs and check the number against the Werkzeuge table. OKClick reports one missing field
' at a time and closes with OK only when none is missing.
Option Strict On

Namespace GalvoTra
Public Class WerkzeugDetails
    Public Property WerkzeugNr As String
        Get
            ' Uppercased on read only; the text box keeps the case that was typed.
            Return m_Nr.Text.ToUpper
        End Get
        Set(ByVal value As String)
            m_Nr.Text = value
        End Set
    End Property

    Public Property Beschreibung As String
        Get
            Return m_Description.Text
        End Get
        Set(ByVal value As String)
            m_Description.Text = value
        End Set
    End Property

    Public Property Standort As String
        Get
            Return m_Location.Text.ToUpper
        End Get
        Set(ByVal value As String)
            m_Location.Text = value
        End Set
    End Property

    Public Property Typ As String
        Get
            Return m_ToolTypeListBox.SelectedItem.ToString
        End Get
        Set(ByVal value As String)
            ' FindString does a case-insensitive prefix match, so value selects the first type
            ' whose text starts with it.
            m_ToolTypeListBox.SetSelected(m_ToolTypeListBox.FindString(value), True)
        End Set
    End Property


    Public Property Bestand As String
        Get
            Dim t_Value As String

            ' Convert.ToInt64 followed by CInt accepts only whole numbers in Integer range. For
            ' example, "12" returns "12", while "", "abc" or "3000000000" (too large for CInt)
            ' return "1". The text itself is returned, not the parsed number.
            Try
                Dim sameAmount As Integer = CInt(Convert.ToInt64(m_CurAmount.Text))
                t_Value = m_CurAmount.Text
            Catch ex As Exception
                t_Value = "1"
            End Try

            Return t_Value

        End Get
        Set(ByVal value As String)
            m_CurAmount.Text = value
        End Set
    End Property

    Public Property MinBestand As String
        Get
            Dim t_Value As String
            Try
                ' Same rule as Bestand: unparseable or out-of-range text reads as 1.
                Dim sameAmount As Integer = CInt(Convert.ToInt64(m_MinAmount.Text))
                t_Value = m_MinAmount.Text
            Catch ex As Exception
                t_Value = "1"
            End Try

            Return t_Value
        End Get
        Set(ByVal value As String)
            m_MinAmount.Text = value
        End Set
    End Property


    Private m_Options As Options
    ''' <summary>
    ''' True when editing an existing tool; m_ModifyToolID then holds its number for the duplicate
    ''' check.
    ''' </summary>
    Private m_ModifyTool As Boolean
    Private m_ModifyToolID As String


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_ModifyTool = False
        m_Options = New Options

    End Sub

    Public Sub New(ByVal p_Nr As String,
                   ByVal p_Descr As String,
                   ByVal p_Location As String,
                   ByVal p_ToolType As String,
                   ByVal p_MinAmount As String,
                   ByVal p_DefaultAmount As String,
                   Optional ByVal p_Modify As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_Options = New Options

        ' The properties write straight into controls, so they can only be set after
        ' InitializeComponent.
        WerkzeugNr = p_Nr
        Beschreibung = p_Descr
        Standort = p_Location
        Typ = p_ToolType
        Bestand = p_DefaultAmount
        MinBestand = p_MinAmount

        m_ModifyTool = p_Modify
        If p_Modify Then
            ' Keeping the edited tool's number lets ValidateWerkzeugNr skip the database lookup
            ' while the number is unchanged.
            m_ModifyToolID = p_Nr
        Else
            m_ModifyToolID = ""
        End If
    End Sub

    Public Sub OKClick(sender As Object, e As EventArgs)
        Dim t_Warning As String = ""

        ' Controls are visited in collection order and the loop stops at the first warning, so
        ' only one missing field is reported per click.
        For Each t_Ctrl As Control In Controls
            Select Case t_Ctrl.Name
                Case "m_Nr"
                    If WerkzeugNr.Length = 0 Then
                        t_Warning = String.Format("Die Werkzeug-Nr fehlt. Bitte ändern!")
                    End If

                Case "m_Description"
                    If Beschreibung.Length = 0 Then
                        t_Warning = String.Format("Die Beschreibung fehlt. Bitte ändern!")
                    End If

                Case "m_Location"
                    If Standort.Length = 0 Then
                        t_Warning = String.Format("Standort-Angabe fehlt. Bitte ändern!")
                    End If

                Case "m_Amount"
                    ' Writing the getter's result back replaces non-numeric stock text with 1 in
                    ' the field.
                    Bestand = Bestand

                Case "m_DefaultAmount"
                    MinBestand = MinBestand

            End Select

            If t_Warning.Length > 0 Then
                Exit For
            End If
        Next

        ' SelectedItem is tested directly because reading Typ with no selection would call
        ' ToString on Nothing.
        If t_Warning.Length = 0 AndAlso m_ToolTypeListBox.SelectedItem Is Nothing Then
            t_Warning = "Der Werkzeug-Typ fehlt. Bitte ändern!"
        End If

        If t_Warning.Length > 0 Then
            MsgBox(t_Warning, MsgBoxStyle.Critical)
            ' The form stays open for correction; only the Else branch closes it.
            DialogResult = Windows.Forms.DialogResult.None
        Else
            'Close
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If
    End Sub

    Public Sub ValidateWerkzeugNr(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Dim t_Barcode As String

        ' The duplicate check compares the barcode form of the typed number, not the raw text.
        t_Barcode = Common.CreateBarcodeID(m_Nr.Text)
        If m_ModifyToolID = t_Barcode Then
            Return
        End If

        ' Single quotes are doubled so the ID stays inside one SQL string literal.
        Dim t_Query = String.Format("SELECT MatchCode, Description FROM Werkzeuge WHERE MatchCode='{0}';", Replace(t_Barcode, "'", "''"))
        Dim t_Result As DataTable

        ' Options decides the backend; both receive the same query text and return a DataTable.
        If m_Options.UseLeiLa Then
            Dim t_LeiLa = New MitetorLeiLa.LeiLa("", False)
            t_Result = t_LeiLa.RunQuery(t_Query)
        Else
            Dim t_Lola = New LoLa(LoLa.LoLaView.Invisible)
            t_Result = t_Lola.ExecuteQuery(t_Query)
        End If

        ' Any matching row means the ID is already taken; column 1 is Description, which is shown
        ' in the message. Cancelling keeps focus in the field, which is also cleared.
        If t_Result.Rows.Count > 0 Then
            Dim MsgText As String = String.Format("'{0}'{1}{1}ist schon für {1}{1}'{2}'{1}{1} vergeben.{1}{1} Bitte wählen Sie ein anderes Kürzel!",
                                                  t_Barcode, vbCrLf, t_Result.Rows(0).Item(1).ToString)
            MsgBox(MsgText, vbExclamation)
            e.Cancel = True
            m_Nr.Text = ""
        End If

    End Sub

    Public Sub ValidatingLocation(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Dim t_Barcode As String

        t_Barcode = Common.CreateBarcodeID(m_Location.Text)
        ' When focus leaves the field, the location is rewritten in barcode form, so Standort
        ' later reads that form uppercased.
        m_Location.Text = t_Barcode
    End Sub
End Class
End Namespace
