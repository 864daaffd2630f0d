' A composite control that edits one string per language: txValue shows the text for the current
' language, and btnLang opens a FrmTrads dialog. Translations live in mLanguagesDictionary, keyed
' by upper-cased language code. SetCurrentLanguage copies the current language's entry into
' txValue, and txValue_TextChanged copies edits back into the same key and raises ValueChanged.
' The mLoading counter keeps these two directions apart, so text set by code is not stored as an
' edit. setPosTextbox arranges the two children for single-line or multiline mode, and runs from
' the constructor, from OnLayout and whenever Multiline changes.
Imports System.Windows.Forms
Imports System.Collections.Generic

Public Class TradTextBox

    ''' <summary>
    ''' Raised after a text change made outside mLoading, and after every close of the translation
    ''' dialog.
    ''' </summary>
    Public Event ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Focus is passed on to the inner text box, so tabbing to this control lands in the editable
    ''' field; this override skips that when the box is disabled.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        If txValue.Enabled Then
            txValue.Focus()
        End If
    End Sub

    Public Property [ReadOnly]() As Boolean
        Get
            Return txValue.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            txValue.ReadOnly = Value
        End Set
    End Property


    ''' <summary>
    ''' Button appearance is not stored here: each of these properties reads and writes btnLang
    ''' directly, and the DefaultValue attributes only tell the designer which values need not be
    ''' serialized.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(Color), "Blue")> _
    Public Property ButtonForeColor() As Color
        Get
            Return btnLang.ForeColor
        End Get
        Set(ByVal value As Color)
            btnLang.ForeColor = value
        End Set
    End Property


    <System.ComponentModel.DefaultValue(GetType(Font), "Tahoma; 10pt")> _
    Public Property ButtonFont() As Font
        Get
            Return btnLang.Font
        End Get
        Set(ByVal value As Font)
            btnLang.Font = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Color), "220, 222, 247")> _
    Public Property BottomGradientColor() As Color
        Get
            Return btnLang.BottomGradientColor
        End Get
        Set(ByVal value As Color)
            btnLang.BottomGradientColor = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the button properties, the form colours are kept in fields on this control rather
    ''' than forwarded to a child.
    ''' </summary>
    Private mFormBackColor As Color = Color.FromArgb(255, 192, 192, 255)
    <System.ComponentModel.DefaultValue(GetType(Color), "192, 192, 255")> _
    Public Property FormBackColor() As Color
        Get
            Return mFormBackColor
        End Get
        Set(ByVal value As Color)
            mFormBackColor = value
        End Set
    End Property

    Private mFormForeColor As Color = Color.FromArgb(255, 46, 46, 46)
    <System.ComponentModel.DefaultValue(GetType(Color), "46, 46, 46")> _
    Public Property FormForeColor() As Color
        Get
            Return mFormForeColor
        End Get
        Set(ByVal value As Color)
            mFormForeColor = value
        End Set
    End Property


    <System.ComponentModel.DefaultValue(GetType(Color), "White")> _
    Public Property TopGradientColor() As Color
        Get
            Return btnLang.TopGradientColor
        End Get
        Set(ByVal value As Color)
            btnLang.TopGradientColor = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Color), "128, 128, 255")> _
    Public Property PressedSelBorderColor() As Color
        Get
            Return btnLang.PressedSelBorderColor
        End Get
        Set(ByVal value As Color)
            btnLang.PressedSelBorderColor = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Color), "192, 64, 0")> _
    Public Property HighlightForeColor() As Color
        Get
            Return btnLang.HighlightForeColor
        End Get
        Set(ByVal value As Color)
            btnLang.HighlightForeColor = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Color), "255, 147, 39")> _
    Public Property SelBorderColor() As Color
        Get
            Return btnLang.SelBorderColor
        End Get
        Set(ByVal value As Color)
            btnLang.SelBorderColor = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Color), "Gray")> _
    Public Property disableForeColor() As Color
        Get
            Return btnLang.disableForeColor
        End Get
        Set(ByVal value As Color)
            btnLang.disableForeColor = value
        End Set
    End Property

#Region "Localisation"


    ''' <summary>
    ''' Starts as IT; only SetCurrentLanguage changes it, and only to a code present in mLanguages.
    ''' </summary>
    Private mCurrentLanguage As String = "IT"

    ''' <summary>
    ''' A counter rather than a flag: each path that sets txValue.Text or edits the dictionary
    ''' increments it first and decrements it after, and txValue_TextChanged ignores changes while
    ''' it is above zero.
    ''' </summary>
    Private mLoading As Integer = 0
    '******** Language definition
    Private mLanguages() As String = {"IT", "EN", "ES"}   'Liste de langues gérées.

    'Le dictionnaire contient pour chaque langue sa description
    Private mLanguagesDictionary As New Dictionary(Of String, String)


    ReadOnly Property CurrentLanguage() As String
        Get
            Return mCurrentLanguage
        End Get

    End Property

    'Definition des langues possibles
    Public Property Languages() As String()
        Get
            Return mLanguages
        End Get
        Set(ByVal value As String())
            ' Nothing is ignored and the old list kept. Otherwise the given array is upper-cased
            ' in place and stored as is, so the caller and this control share the same array.
            If value Is Nothing Then Exit Property

            'Passe toutes les langues en Majuscule
            For i As Integer = 0 To value.Length - 1
                value(i) = value(i).ToUpper
            Next

            mLanguages = value 'Liste de descriptions possibles


        End Set
    End Property

    '*****************************************************

    'Passage d'une langue à une autre
    Sub SetCurrentLanguage(ByVal value As String)

        ' Codes are compared upper-cased, so "en" selects EN; a code not in mLanguages leaves the
        ' language, text and font unchanged.
        value = value.ToUpper 'Mise des descriptions en Majuscules (ya pas de raison de s'embeter)
        If value.Length <= 0 Then Exit Sub

        Dim lang_present = False
        'Recherche de la langue dans la liste des langues
        For i As Integer = 0 To mLanguages.Length - 1

            If mLanguages(i) = value Then
                lang_present = True
                Exit For
            End If
        Next

        If mLanguagesDictionary Is Nothing Then mLanguagesDictionary = New Dictionary(Of String, String)

        'Si elle est présente
        If lang_present Then

            ' Guards the text assignments below, so TextChanged does not write the displayed value
            ' back into the dictionary.
            mLoading += 1
            'set the new language
            mCurrentLanguage = value


            ' With no translations at all the box is emptied, and the fallback loop below has
            ' nothing to show.
            If mLanguagesDictionary.Count = 0 Then


                txValue.Text = String.Empty


            End If

            'si  la langue cherchée est disponible
            If mLanguagesDictionary.ContainsKey(mCurrentLanguage) Then
                Me.Font = New Font(Me.Font, FontStyle.Regular)
                txValue.Text = mLanguagesDictionary(mCurrentLanguage)
            ElseIf mLanguagesDictionary.ContainsKey(mCurrentLanguage.ToLower) Then
                Me.Font = New Font(Me.Font, FontStyle.Regular)
                txValue.Text = mLanguagesDictionary(mCurrentLanguage.ToLower)
            Else

                'sinon prends la 1er langue disponible et met la police en italique
                Me.Font = New Font(Me.Font, FontStyle.Italic)
                ' The fallback is the first entry enumerated, shown in italic. For example, with
                ' languages IT/EN and dictionary {IT: "Ciao"}, SetCurrentLanguage("en") shows
                ' "Ciao" in italic; if the user then types, TextChanged stores the text under EN,
                ' not IT.
                For Each kvp In mLanguagesDictionary
                    txValue.Text = kvp.Value
                    Exit For
                Next

            End If


            mLoading -= 1

        End If
    End Sub

    ''' <summary>
    ''' Changing the mode re-runs setPosTextbox at once rather than waiting for the next layout
    ''' pass.
    ''' </summary>
    Public Property Multiline() As Boolean
        Get
            Return txValue.Multiline
        End Get
        Set(ByVal value As Boolean)
            txValue.Multiline = value
            setPosTextbox()
        End Set
    End Property

    ''' <summary>
    ''' In multiline mode docking does the work: the text box fills the control, and the button
    ''' docks right with its height forced to its width. In single-line mode both children are
    ''' placed by hand: centred vertically, the button flush with the right edge and the text box
    ''' taking the remaining width.
    ''' </summary>
    Private Sub setPosTextbox()

        ' Each property is assigned only when it differs, so a call from OnLayout that changes
        ' nothing assigns nothing.
        If txValue.Multiline Then

            If txValue.ScrollBars <> System.Windows.Forms.ScrollBars.Both Then
                txValue.ScrollBars = System.Windows.Forms.ScrollBars.Both
            End If

            If txValue.Dock <> DockStyle.Fill Then
                txValue.Dock = DockStyle.Fill
            End If


            If btnLang.Dock <> DockStyle.Right Then
                btnLang.Dock = DockStyle.Right
            End If
            If btnLang.Height <> btnLang.Width Then
                btnLang.Height = btnLang.Width
            End If


        Else


            If btnLang.Dock <> DockStyle.None Then
                btnLang.Dock = DockStyle.None
            End If
            If txValue.ScrollBars <> System.Windows.Forms.ScrollBars.None Then
                txValue.ScrollBars = System.Windows.Forms.ScrollBars.None
            End If
            If txValue.Dock <> DockStyle.None Then
                txValue.Dock = DockStyle.None
            End If

            If btnLang.Height <> txValue.Height Then
                btnLang.Height = txValue.Height
            End If


            ' The division yields a Double, which is converted to Integer with banker's rounding.
            ' A height of 25 with a box of 20 gives 2.5, placed at Y 2; a height of 27 with a box
            ' of 20 gives 3.5, placed at 4.
            Dim p As New Point(0, ((Me.Height - txValue.Height) / 2))
            If txValue.Location.X <> p.X OrElse txValue.Location.Y <> p.Y Then
                txValue.Location = p
            End If

            p = New Point(Me.Width - btnLang.Width, (Me.Height - btnLang.Height) / 2)
            If btnLang.Location.X <> p.X OrElse btnLang.Location.Y <> p.Y Then
                btnLang.Location = p
            End If

            If txValue.Width <> Me.Width - btnLang.Width Then
                txValue.Width = Me.Width - btnLang.Width
            End If


        End If

    End Sub


    'Vide la liste des languages
    Public Sub Clear()
        ' Only empties the dictionary; the displayed text stays until SetCurrentLanguage runs
        ' again.
        mLanguagesDictionary.Clear()
    End Sub
    'Ajout de traduction
    Public Sub AddTrad(ByVal lang As String, ByVal des As String)

        ' Keys are upper-cased and an existing entry is overwritten. txValue is not refreshed
        ' here, so a new translation for the current language appears only after
        ' SetCurrentLanguage runs.
        mLoading += 1
        lang = lang.ToUpper

        If mLanguagesDictionary.ContainsKey(lang) Then
            mLanguagesDictionary(lang) = des

        Else
            mLanguagesDictionary.Add(lang, des)

        End If
        mLoading -= 1

    End Sub

    ''' <summary>
    ''' Returns the live dictionary, not a copy. Edits made through it bypass mLoading and the
    ''' display until SetCurrentLanguage runs.
    ''' </summary>
    Public ReadOnly Property LanguagesDictionary() As Dictionary(Of String, String)
        Get
            Return mLanguagesDictionary
        End Get

    End Property


    Public Function SetLanguagesDictionary(ByVal dic As Dictionary(Of String, String)) As Boolean
        ' With no language list passed, this overload never adds entries and so always returns
        ' False.
        Return SetLanguagesDictionary(dic, Nothing)
    End Function


    ''' <summary>
    ''' Keeps a reference to dic itself. When listlanguages is given, every listed code missing from
    ''' dic is added to the caller's dictionary with the first enumerated translation as its value,
    ''' and True is returned if any was added. SetCurrentLanguage then refreshes the text and font,
    ''' and a Nothing dic is replaced there by an empty dictionary.
    ''' </summary>
    Private Function SetLanguagesDictionary(ByVal dic As Dictionary(Of String, String), ByVal listlanguages() As String) As Boolean

        Dim updated = False

        'Enregistrement de la Liste de traduction du code
        mLanguagesDictionary = dic

        If listlanguages IsNot Nothing Then

            Dim Trad = String.Empty
            For Each kvp In dic
                Trad = kvp.Value
                Exit For
            Next

            For i As Integer = 0 To listlanguages.Length - 1
                'Ajout des traduction manquante
                If dic.ContainsKey(listlanguages(i)) = False Then
                    dic.Add(listlanguages(i), Trad)
                    updated = True
                End If
            Next
        End If

        SetCurrentLanguage(mCurrentLanguage)

        Return updated
    End Function

#End Region

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        setPosTextbox()
    End Sub

    Private Sub btnLang_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLang.Click

        ' Opens the dialog just below btnLang, moved above or to the left when it would leave the
        ' screen that holds the button. The dialog is owned by this control and disposed after it
        ' closes.
        Dim newForm As New FrmTrads
        newForm.StartPosition = FormStartPosition.Manual
        ' ShowDialog gives the dialog this font, which scales it: taken here first, the position
        ' below is worked out on the dialog's final size.
        newForm.Font = Me.Font

        If Me.ParentForm IsNot Nothing Then
            ' p starts 2 pixels under the button's bottom-left corner. Adding each ancestor's
            ' Location, up to but not including the first Form, lifts it into that form's client
            ' coordinates. For example, a button at (200,5) with height 20, inside this control at
            ' (10,40) on the form, gives p = (210,67).
            Dim p As New Point(0, btnLang.Height + 2)
            p += btnLang.Location

            Dim c As Control = Me

            While c.Parent IsNot Nothing AndAlso (TypeOf c Is Form) = False

                p += c.Location

                c = c.Parent
            End While

            ' nextPoint is the button's top edge shifted right by the text box width, in screen
            ' coordinates; it only selects which screen's bounds are checked.
            Dim nextPoint = p
            nextPoint.X += txValue.Width
            nextPoint.Y -= btnLang.Height + 2
            nextPoint = Me.ParentForm.PointToScreen(nextPoint)

            newForm.Location = Me.ParentForm.PointToScreen(p)
            ' If the top-left corner falls off that screen, the dialog moves up by its own height
            ' to sit above the button.
            If Screen.GetBounds(nextPoint).Contains(newForm.Location) = False Then
                newForm.Top -= newForm.Height
            End If

            ' If the top-right corner falls off the screen, the dialog is pulled left to end 2
            ' pixels inside the right edge.
            If Screen.GetBounds(nextPoint).Contains(newForm.Left + newForm.Width, newForm.Top) = False Then
                newForm.Left = Screen.GetBounds(nextPoint).Right - newForm.Width - 2
            End If

        End If

        newForm.ShowDialog(Me)
        ' Forms shown with ShowDialog are not disposed when closed, so it is disposed here.
        newForm.Dispose()

        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub


    Private Sub txValue_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txValue.Enter
        ' Entering shows the box in light yellow; Leave restores white.
        txValue.BackColor = Color.LightYellow
    End Sub

    Public Event TextKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Private Sub txValue_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txValue.KeyDown
        ' Key events are re-raised with this control as sender, so handlers see the composite
        ' control rather than the inner box.
        RaiseEvent TextKeyDown(Me, e)
    End Sub

    Public Event TextKeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Private Sub txValue_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txValue.KeyUp
        RaiseEvent TextKeyUp(Me, e)
    End Sub

    Private Sub txValue_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txValue.Leave
        txValue.BackColor = Color.White
    End Sub

    Private Sub txValue_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txValue.Resize

        ' Grows the control to fit a taller text box; it never shrinks it.
        If Me.Size.Height < txValue.Height Then
            Me.Height = txValue.Height  'Redimensionne le Control en fonction de la taille du texte
        End If

    End Sub

    Private Sub txValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txValue.TextChanged
        ' Text changes made outside mLoading are stored under the current language, with the key
        ' added when missing, and then ValueChanged is raised.
        If mLoading <= 0 Then

            If mLanguagesDictionary.ContainsKey(mCurrentLanguage) Then
                mLanguagesDictionary(mCurrentLanguage) = txValue.Text
            Else
                mLanguagesDictionary.Add(mCurrentLanguage, txValue.Text)
            End If

            RaiseEvent ValueChanged(Me, EventArgs.Empty)

        End If
    End Sub

    Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
        MyBase.OnLayout(e)
        ' Re-arranges the children on every layout pass, after the base class has laid out docked
        ' controls.
        setPosTextbox()
    End Sub

    ''' <summary>
    ''' Also forwards focus to txValue, without the Enabled check made in OnGotFocus.
    ''' </summary>
    Private Sub TradTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        txValue.Focus()
    End Sub
End Class
