' Plain stand-in for the outside title-bar buttons library (TheCodeKing.ActiveButtons.Controls),
' which can't be had here. The original put extra buttons in a window's title bar; this stand-in
' puts them as small buttons along the top edge of the form's client area, right-aligned and in
' front of the other controls, so clicking one still runs the caller's Click handler.

Namespace TheCodeKing.ActiveButtons.Controls

    ''' <summary>The button list of one form.</summary>
    Public Interface IActiveMenu
        ReadOnly Property Items As ActiveItemCollection
    End Interface

    ''' <summary>Hands out the single button list of a form, creating it on first use.</summary>
    Public NotInheritable Class ActiveMenu
        Implements IActiveMenu

        Private Shared ReadOnly Menus As New Dictionary(Of Form, ActiveMenu)()

        Private Const Gap As Integer = 2

        Private ReadOnly _form As Form
        Private ReadOnly _items As ActiveItemCollection

        Private Sub New(form As Form)
            _form = form
            _items = New ActiveItemCollection(Me)
            AddHandler form.Resize, AddressOf FormChanged
            AddHandler form.Shown, AddressOf FormChanged
            AddHandler form.Disposed, AddressOf FormDisposed
        End Sub

        Public Shared Function GetInstance(form As Form) As IActiveMenu
            If form Is Nothing Then Throw New ArgumentNullException(NameOf(form))
            SyncLock Menus
                Dim menu As ActiveMenu = Nothing
                If Not Menus.TryGetValue(form, menu) Then
                    menu = New ActiveMenu(form)
                    Menus.Add(form, menu)
                End If
                Return menu
            End SyncLock
        End Function

        Public ReadOnly Property Items As ActiveItemCollection Implements IActiveMenu.Items
            Get
                Return _items
            End Get
        End Property

        Friend Sub Attach(b As ActiveButton)
            b.Menu = Me
            If b.Parent IsNot _form Then _form.Controls.Add(b)
            Arrange()
        End Sub

        Friend Sub Detach(b As ActiveButton)
            b.Menu = Nothing
            If b.Parent Is _form Then _form.Controls.Remove(b)
            Arrange()
        End Sub

        ''' <summary>Lays the wanted-visible buttons out from the top-right corner leftwards, first item rightmost.</summary>
        Friend Sub Arrange()
            If _form.IsDisposed Then Return
            Dim right As Integer = _form.ClientSize.Width - Gap
            For Each b As ActiveButton In _items
                If Not b.WantedVisible Then Continue For
                Dim sz As Size = TextRenderer.MeasureText(If(b.Text, ""), b.Font)
                Dim w As Integer = Math.Max(24, sz.Width + 12)
                Dim h As Integer = Math.Max(22, sz.Height + 8)
                right -= w
                b.SetBounds(right, Gap, w, h)
                b.BringToFront()
                right -= Gap
            Next
        End Sub

        Private Sub FormChanged(sender As Object, e As EventArgs)
            Arrange()
        End Sub

        Private Sub FormDisposed(sender As Object, e As EventArgs)
            RemoveHandler _form.Resize, AddressOf FormChanged
            RemoveHandler _form.Shown, AddressOf FormChanged
            RemoveHandler _form.Disposed, AddressOf FormDisposed
            SyncLock Menus
                Menus.Remove(_form)
            End SyncLock
        End Sub
    End Class

    ''' <summary>The buttons of one ActiveMenu; adding one puts it on the form.</summary>
    Public Class ActiveItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of ActiveButton)

        Private ReadOnly _menu As ActiveMenu

        Friend Sub New(menu As ActiveMenu)
            _menu = menu
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As ActiveButton)
            If item Is Nothing Then Throw New ArgumentNullException(NameOf(item))
            MyBase.InsertItem(index, item)
            _menu.Attach(item)
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As ActiveButton)
            If item Is Nothing Then Throw New ArgumentNullException(NameOf(item))
            Dim old As ActiveButton = Me(index)
            MyBase.SetItem(index, item)
            _menu.Detach(old)
            _menu.Attach(item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Dim old As ActiveButton = Me(index)
            MyBase.RemoveItem(index)
            _menu.Detach(old)
        End Sub

        Protected Overrides Sub ClearItems()
            Dim olds As New List(Of ActiveButton)(Me)
            MyBase.ClearItems()
            For Each b As ActiveButton In olds
                _menu.Detach(b)
            Next
        End Sub
    End Class

    ''' <summary>A small flat button; Text, BackColor, Visible and Click are those of a Button.</summary>
    Public Class ActiveButton
        Inherits Button

        Private _wantedVisible As Boolean = True

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            FlatStyle = FlatStyle.Flat
            FlatAppearance.BorderColor = SystemColors.ControlDark
            TabStop = False
            Margin = Padding.Empty
        End Sub

        Friend Property Menu As ActiveMenu

        ''' <summary>The Visible the caller asked for, whether or not the form is showing yet.</summary>
        Friend ReadOnly Property WantedVisible As Boolean
            Get
                Return _wantedVisible
            End Get
        End Property

        Protected Overrides Sub SetVisibleCore(value As Boolean)
            Dim changed As Boolean = value <> _wantedVisible
            _wantedVisible = value
            MyBase.SetVisibleCore(value)
            If changed AndAlso Menu IsNot Nothing Then Menu.Arrange()
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            If Menu IsNot Nothing Then Menu.Arrange()
        End Sub
    End Class

End Namespace
