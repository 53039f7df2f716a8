' Collections and Windows Forms designers for a ribbon control. Two IList wrappers expose a tab
' page's panels and a ribbon's tab pages by delegating to the owner's Controls collection and
' count members. Two ControlCollection subclasses restrict which child controls a tab page or
' panel accepts and notify the owner after each add or remove. The panel and button designers lock
' those controls in place and let them be parented only inside the matching container.
' RibbonDesigner seeds a new ribbon with sample tabs, panels and buttons, wraps tab additions and
' removals in undoable transactions, and keeps the selected tab and the designer selection in step
' through handlers that Initialize attaches and Dispose detaches.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

''' <summary>
''' IList view over the RibbonPanel children of one RibbonTabpage; it stores nothing itself, so
''' every read and write goes straight to the owner's Controls collection or panel count.
''' </summary>
Public Class RibbonPanelCollection
   Implements IList
   Implements ICollection
   Implements IEnumerable

   Protected Property Owner As RibbonTabpage

   Public Sub New(ByVal owner As RibbonTabpage)
      Me.Owner = owner
   End Sub

   ''' <summary>
   ''' Copies Count panels from the start of the owner's panel array into the target at index; with
   ''' zero panels the target is left untouched.
   ''' </summary>
   Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
      If Me.Count > 0 Then
         Array.Copy(Owner.GetRibbonPanels(), 0, array, index, Me.Count)
      End If
   End Sub

   Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
      Get
         Return Owner.PanelCount
      End Get
   End Property

   Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
      Get
         Return False
      End Get
   End Property

   Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
      Get
         ' Returns the collection itself, so code that locks on SyncRoot locks this wrapper rather
         ' than the owner's Controls.
         Return Me
      End Get
   End Property

   Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
      Return Owner.GetRibbonPanels.GetEnumerator
   End Function

   ''' <summary>
   ''' Rejects anything that is not a RibbonPanel before touching Controls. The returned index
   ''' assumes the new panel ends up last: with 2 panels present, Count becomes 3 after the add and
   ''' 2 is returned.
   ''' </summary>
   Public Function Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
      Dim panel As RibbonPanel = TryCast(value, RibbonPanel)
      If IsNothing(panel) Then
         Throw New ArgumentException("RibbonPanelCollection: Only RibbonPanel controls can be hosted in this control.")
      End If
      Owner.Controls.Add(value)

      Return Me.Count - 1
   End Function

   ''' <summary>
   ''' Builds a panel with the given caption and routes it through the object overload, so the same
   ''' type check and index calculation apply.
   ''' </summary>
   Public Function Add(ByVal text As String) As Integer
      Dim panel As New RibbonPanel()
      panel.Text = text
      Return Add(panel)
   End Function

   Public Sub Clear() Implements System.Collections.IList.Clear
      Owner.Controls.Clear()
   End Sub

   ''' <summary>
   ''' Unlike a plain IList, a value that is not a RibbonPanel raises ArgumentException instead of
   ''' yielding False.
   ''' </summary>
   Public Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
      Dim panel As RibbonPanel = TryCast(value, RibbonPanel)
      If IsNothing(panel) Then
         Throw New ArgumentException("RibbonPanelCollection: Only RibbonPanel controls can be hosted in this control.")
      End If

      Return Owner.Controls.Contains(panel)
   End Function

   ''' <summary>
   ''' Non-panel values throw rather than returning -1; a panel that is not a child gets -1 from
   ''' Controls.IndexOf.
   ''' </summary>
   Public Function IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
      Dim panel As RibbonPanel = TryCast(value, RibbonPanel)
      If IsNothing(panel) Then
         Throw New ArgumentException("RibbonPanelCollection: Only RibbonPanel controls can be hosted in this control.")
      End If

      Return Owner.Controls.IndexOf(panel)
   End Function

   ''' <summary>
   ''' Inserting is an append followed by a move: the panel is first added at the end, then
   ''' SetChildIndex shifts it to index, pushing later children back by one.
   ''' </summary>
   Public Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
      Dim panel As RibbonPanel = TryCast(value, RibbonPanel)
      If IsNothing(panel) Then
         Throw New ArgumentException("RibbonPanelCollection: Only RibbonPanel controls can be hosted in this control.")
      End If

      Add(panel)
      Owner.Controls.SetChildIndex(panel, index)
   End Sub

   Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
      Get
         Return False
      End Get
   End Property

   Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
      Get
         Return False
      End Get
   End Property

   Default Public Property Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
      Get
         Return Owner.Controls(index)
      End Get
      Set(ByVal value As Object)
      End Set
   End Property

   Public Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
      Dim panel As RibbonPanel = TryCast(value, RibbonPanel)
      If IsNothing(panel) Then
         Throw New ArgumentException("RibbonPanelCollection: Only RibbonPanel controls can be hosted in this control.")
      End If

      Owner.Controls.Remove(panel)
   End Sub

   ''' <summary>
   ''' Looks the control up by position and reuses Remove, so the control at that index must be a
   ''' RibbonPanel or ArgumentException is raised.
   ''' </summary>
   Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
      Me.Remove(Item(index))
   End Sub

End Class

''' <summary>
''' Child collection for a RibbonPanel that accepts only RibbonButton controls and sizes and places
''' each one from the panel's layout before it joins the collection.
''' </summary>
Public Class RibbonPanelControlCollection
   Inherits Control.ControlCollection

   Protected Property Owner As RibbonPanel

   Public Sub New(ByVal owner As RibbonPanel)
      MyBase.New(owner)
      Me.Owner = owner
   End Sub

   Public Overrides Sub Add(ByVal value As System.Windows.Forms.Control)
      If TypeOf value IsNot RibbonButton Then
         Throw New ArgumentException("Este control solo admite controles que implementen la interfaz IRibbonButton")
      End If

      Dim button As RibbonButton = DirectCast(value, RibbonButton)

      ' Takes the owner's current count of buttons of the same type as the new button's index, so
      ' with 2 big buttons already counted a new big button gets index 2; a type that is neither
      ' Big nor Small leaves the index unchanged.
      Select Case button.Type
         Case RibbonButton.RibbonButtonType.Big
            button.RibbonButtonIndex = Owner.BigButtonCount
         Case RibbonButton.RibbonButtonType.Small
            button.RibbonButtonIndex = Owner.SmallButtonCount
      End Select

      ' The index is assigned before the rectangle is requested, so RibbonButtonRect receives a
      ' button whose index is already set; the resulting bounds are applied before the control is
      ' added.
      Dim rect As Rectangle = Owner.RibbonButtonRect(button)
      button.Location = rect.Location
      button.Size = rect.Size

      ' The button is placed in the collection first and only then registered with the owner
      ' through AddButton.
      MyBase.Add(button)
      Owner.AddButton(button)
   End Sub

   Public Overrides Sub Remove(ByVal value As System.Windows.Forms.Control)
      If TypeOf value IsNot RibbonButton Then
         Throw New ArgumentException("Este control solo admite controles que implementen la interfaz IRibbonButton")
      End If

      ' Mirrors Add: the button leaves the control collection before the owner is told through
      ' RemoveButton.
      MyBase.Remove(value)
      Owner.RemoveButton(DirectCast(value, RibbonButton))
   End Sub

End Class

''' <summary>
''' IList view over the RibbonTabpage children of a Ribbon, delegating storage to the ribbon's
''' Controls collection and its tab count.
''' </summary>
Public Class RibbonTabPageCollection
   Implements IList
   Implements IEnumerable
   Implements ICollection

   Protected Property Owner As Ribbon

   Public Sub New(ByVal owner As Ribbon)
      Me.Owner = owner
   End Sub

   Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
      If Me.Count > 0 Then
         ' Copies Count tab pages from the start of the ribbon's tab page array; nothing is copied
         ' when there are no tabs.
         Array.Copy(Owner.GetRibbonTabpages(), 0, array, index, Count)
      End If
   End Sub

   Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
      Get
         Return Owner.TabPagesCount
      End Get
   End Property

   Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
      Get
         Return False
      End Get
   End Property

   Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
      Get
         Return Me
      End Get
   End Property

   Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
      Dim _panels As RibbonTabpage() = Owner.GetRibbonTabpages()
      Return _panels.GetEnumerator
   End Function

   ''' <summary>
   ''' Only RibbonTabpage values are accepted; the returned index is Count - 1, e.g. 1 after adding
   ''' to a ribbon that had one tab.
   ''' </summary>
   Public Function Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
      Dim page As RibbonTabpage = TryCast(value, RibbonTabpage)
      If IsNothing(page) Then
         Throw New ArgumentException("RibbonTabPageCollection: Only RibbonTabpage controls can be hosted in this control.")
      End If

      Owner.Controls.Add(value)

      Return Count - 1
   End Function

   'ADD STRING 
   Public Sub Add(ByVal text As String)
      Dim _page As RibbonTabpage = New RibbonTabpage
      _page.Text = text
      Add(_page)
   End Sub

   Public Sub Clear() Implements System.Collections.IList.Clear
      ' Clearing is left to the ribbon's RemoveAllTabs rather than clearing Controls directly.
      Owner.RemoveAllTabs()
   End Sub

   Public Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
      ' Built on IndexOf, so it returns False for anything absent, including values that are not
      ' tab pages.
      Return (Me.IndexOf(value) <> -1)
   End Function

   Public Function IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
      ' No type check here: any object is passed to Controls.IndexOf, which yields -1 when it is
      ' not a child.
      Return Owner.Controls.IndexOf(value)
   End Function

   Public Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
      Dim page As RibbonTabpage = TryCast(value, RibbonTabpage)
      If IsNothing(page) Then
         Throw New ArgumentException("Only RibbonTabpage controls can be hosted in this control.")
      End If

      ' Appends through Add, then SetChildIndex moves the page to the requested position.
      Me.Add(page)
      Owner.Controls.SetChildIndex(page, index)
   End Sub

   Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
      Get
         Return False
      End Get
   End Property

   Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
      Get
         Return False
      End Get
   End Property

   Default Public Property Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
      Get
         Return Owner.Controls(index)
      End Get
      Set(ByVal value As Object)
         ' The new value is validated before the old entry is removed, so a value that is not
         ' a RibbonTabpage throws while the old page is still in place.
         If IsNothing(TryCast(value, RibbonTabpage)) Then
            Throw New ArgumentException("Only RibbonTabpage controls can be hosted in this control.")
         End If
         ' Replacement is a removal followed by an insert at the same index, so the new page takes
         ' the old page's position.
         Me.RemoveAt(index)
         Me.Insert(index, value)
      End Set
   End Property

   Public Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
      Dim page As RibbonTabpage = TryCast(value, RibbonTabpage)
      If IsNothing(page) Then
         Throw New ArgumentException("Only RibbonTabpage controls can be remove from this control.")
      End If

      Owner.Controls.Remove(value)
   End Sub

   Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
      ' Removes whatever control sits at index without the tab page type check that Remove
      ' performs.
      Owner.Controls.Remove(Item(index))
   End Sub

End Class

''' <summary>
''' Child collection for a RibbonTabpage that admits only RibbonPanel controls and notifies the
''' owner after each change.
''' </summary>
Public Class RibbonTabPageControlCollection
   Inherits Control.ControlCollection

   Public Sub New(ByVal owner As RibbonTabpage)
      MyBase.New(owner)
      Me.Owner = owner
   End Sub

   Protected Property Owner As RibbonTabpage

   Public Overrides Sub Add(ByVal value As System.Windows.Forms.Control)
      Dim panel As RibbonPanel = TryCast(value, RibbonPanel)
      If IsNothing(panel) Then
         Throw New ArgumentException("RibbonTabPageControlCollection: Only RibbonPanel controls can be hosted in this control.")
      End If

      ' The panel joins the collection before AddPanel is called, so the owner sees it when
      ' reacting; AddPanel receives no arguments.
      MyBase.Add(panel)
      Owner.AddPanel()
   End Sub

   Public Overrides Sub Remove(ByVal value As System.Windows.Forms.Control)
      Dim panel As RibbonPanel = TryCast(value, RibbonPanel)
      If IsNothing(panel) Then
         Throw New ArgumentException("RibbonTabPageControlCollection: Only RibbonPanel controls can be remove from this control.")
      End If

      ' Same order as Add: the panel is removed first, then RemovePanel is called.
      MyBase.Remove(panel)
      Owner.RemovePanel()
   End Sub

End Class

''' <summary>
''' Designer for RibbonButton that fixes the button's bounds to those its parent panel computes.
''' </summary>
Public Class RibbonButtonDesigner
   Inherits System.Windows.Forms.Design.ControlDesigner

   Public Sub New()
   End Sub

   Protected ReadOnly Property Button() As RibbonButton
      Get
         Return DirectCast(Me.Control, RibbonButton)
      End Get
   End Property

   Public Overrides ReadOnly Property SelectionRules() As System.Windows.Forms.Design.SelectionRules
      Get
         ' Locked means the designer shows no move or resize handles, so bounds come only from the
         ' panel's layout.
         Return System.Windows.Forms.Design.SelectionRules.Locked
      End Get
   End Property

   Public Overrides Function CanBeParentedTo(ByVal parentDesigner As System.ComponentModel.Design.IDesigner) As Boolean
      ' Buttons may be dragged only into a control whose component is a RibbonPanel; any other
      ' parent, or none, is refused.
      Return (parentDesigner IsNot Nothing AndAlso TypeOf parentDesigner.Component Is RibbonPanel)
   End Function

   ''' <summary>
   ''' After base initialisation a newly dropped button must already sit in a RibbonPanel; its size
   ''' and location are then taken from that panel's RibbonButtonRect.
   ''' </summary>
   Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
      MyBase.InitializeNewComponent(defaultValues)
      Dim panel As RibbonPanel = TryCast(Me.Control.Parent, RibbonPanel)
      If IsNothing(panel) Then
         Throw New ArgumentException("Este control solo puede ser hospedado por un control RibbonPanel")
      End If
      Dim rect As Rectangle = panel.RibbonButtonRect(Button)
      Me.Button.Size = rect.Size
      Me.Button.Location = rect.Location
   End Sub

End Class

''' <summary>
''' Designer for the Ribbon control: default content, tab verbs, hit testing on tab headers,
''' redirection of toolbox drops and synchronisation of tab selection with the designer selection.
''' </summary>
Public Class RibbonDesigner
   Inherits ParentControlDesigner

   Public Sub New()
   End Sub

   Protected ReadOnly Property Ribbon() As Ribbon
      Get
         Return DirectCast(Control, Ribbon)
      End Get
   End Property

   ''' <summary>
   ''' Seeds a freshly dropped ribbon with two tabs, a panel of six buttons and a second
   ''' single-button panel. Every component is created through IDesignerHost.CreateComponent so it
   ''' is sited and given a designer name, which is then reused as its caption.
   ''' </summary>
   Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
      MyBase.InitializeNewComponent(defaultValues)
      AddRibbonTabPage()
      AddRibbonTabPage()
      Ribbon.ChangeSelectedIndex(0)
      Ribbon.Height = 148
      Ribbon.ButtonText = "MENU"

      Dim button As RibbonButton
      Dim designer As IDesignerHost = CType(Component.Site.GetService(GetType(IDesignerHost)), IDesignerHost)
      Dim _panel As New RibbonPanel
      _panel = DirectCast(designer.CreateComponent(GetType(RibbonPanel)), RibbonPanel)
      _panel.Text = _panel.Name
      DirectCast(Ribbon.TabPages(0), RibbonTabpage).Controls.Add(_panel)

      ' Loop values 0 to 2 create big buttons and 3 to 5 small ones, so the first panel ends up
      ' with three of each.
      For i As Integer = 0 To 5
         button = New RibbonButton
         button = DirectCast(designer.CreateComponent(GetType(RibbonButton)), RibbonButton)
         If i < 3 Then
            button.Type = RibbonButton.RibbonButtonType.Big
         Else
            button.Type = RibbonButton.RibbonButtonType.Small
         End If
         button.Text = button.Name
         _panel.Controls.Add(button)
      Next
      _panel = New RibbonPanel
      _panel = DirectCast(designer.CreateComponent(GetType(RibbonPanel)), RibbonPanel)
      _panel.Text = _panel.Name
      ' Insert appends the second panel and then moves it to child index 0, so it precedes the
      ' first panel on tab 0.
      DirectCast(Ribbon.TabPages(0), RibbonTabpage).RibbonPanels.Insert(0, _panel)

      button = DirectCast(designer.CreateComponent(GetType(RibbonButton)), RibbonButton)
      button.Type = RibbonButton.RibbonButtonType.Big
      button.Text = button.Name
      _panel.Controls.Add(button)
      DirectCast(Ribbon.TabPages(0), RibbonTabpage).Text = "TAB1"
      DirectCast(Ribbon.TabPages(1), RibbonTabpage).Text = "TAB2"
      Ribbon.Invalidate()
   End Sub

   ''' <summary>
   ''' Subscribes to selection changes, component changes and the ribbon's SelectedIndexChanged;
   ''' Dispose removes the same three handlers, so each subscription is paired with its removal.
   ''' </summary>
   Public Overrides Sub Initialize(ByVal component As System.ComponentModel.IComponent)
      MyBase.Initialize(component)

      Dim _selectionService As ISelectionService = DirectCast(GetService(GetType(ISelectionService)), ISelectionService)
      If _selectionService IsNot Nothing Then 'evento que se ejecuta cada vez que se selecciona un control 
         AddHandler _selectionService.SelectionChanged, AddressOf OnSelectionChanged
      End If

      Dim _changeService As IComponentChangeService = DirectCast(GetService(GetType(IComponentChangeService)), IComponentChangeService)
      If _changeService IsNot Nothing Then 'evento que se ejecuta cuando ocurre un cambio de componente 
         AddHandler _changeService.ComponentChanged, AddressOf OnComponentChanged
      End If

      'cada vez que se cambia de página este evento se ejecuta
      Dim _ribbon As Ribbon = DirectCast(Control, Ribbon)
      If _ribbon IsNot Nothing Then
         AddHandler _ribbon.SelectedIndexChanged, AddressOf OnSelectedIndexChanged
      End If

   End Sub

   ''' <summary>
   ''' The verb fields are created once in Verbs and reused; OnComponentChanged updates _removeVerb
   ''' only after Verbs has created it.
   ''' </summary>
   Private _addVerb As DesignerVerb
   Private _removeVerb As DesignerVerb
   Private _verbs As DesignerVerbCollection

   Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
      Get
         ' The collection and both verbs are built on first access only; later calls return the
         ' same instances.
         If IsNothing(_verbs) Then
            _verbs = New DesignerVerbCollection
            _addVerb = New DesignerVerb("Add TabPage", AddressOf AddVerbHandler)
            _addVerb.Description = "Add a new RibbonTabPage to the parent control."
            _removeVerb = New DesignerVerb("Remove Selected TabPage", AddressOf RemoveVerbHandler)
            _removeVerb.Enabled = False
            _removeVerb.Description = "Remove the currently selected RibbonTabPage from the parent control."
            'Add the verbs to the collection
            _verbs.Add(_addVerb)
            _verbs.Add(_removeVerb)
         End If
         ' Recomputed on every access so the remove verb is enabled exactly when at least one tab
         ' page exists.
         If Not IsNothing(_removeVerb) Then
            If Ribbon.TabPagesCount > 0 Then
               _removeVerb.Enabled = True
            Else
               _removeVerb.Enabled = False
            End If
         End If
         Return _verbs
      End Get
   End Property

   ''' <summary>
   ''' The incoming point is in screen coordinates; after conversion to client coordinates, True is
   ''' returned only over a tab header, so clicks there reach the ribbon and switch tabs instead of
   ''' being handled as designer selection.
   ''' </summary>
   Protected Overrides Function GetHitTest(ByVal point As System.Drawing.Point) As Boolean
      Dim currentRibbon As Ribbon = Me.Ribbon
      Dim clientPoint As Point = currentRibbon.PointToClient(point)

      Return currentRibbon.GetTabIndexAtPoint(clientPoint) <> -1
   End Function

   ''' <summary>
   ''' Adds one tab page inside a designer transaction so the change appears as a single undo step;
   ''' nothing happens when no designer host is available.
   ''' </summary>
   Protected Overridable Sub AddRibbonTabPage()
      Dim currentRibbon As Ribbon = Me.Ribbon
      Dim designer As IDesignerHost = CType(Component.Site.GetService(GetType(IDesignerHost)), IDesignerHost)

      If designer IsNot Nothing Then
         Dim property_desc As MemberDescriptor = TypeDescriptor.GetProperties(GetType(Ribbon))("Controls")

         Using transaction As DesignerTransaction = designer.CreateTransaction(String.Format("Add TabListPage to '{0}'", currentRibbon.Name))
            Try
               Try
                  ' Announces the pending change to the Controls property; if the environment
                  ' refuses it with a CheckoutException the transaction is cancelled and no tab is
                  ' created.
                  RaiseComponentChanging(property_desc)
               Catch exc As CheckoutException
                  transaction.Cancel()
                  Return
               End Try

               ' The tab's caption is its designer-assigned name in upper case.
               Dim tab As RibbonTabpage = DirectCast(designer.CreateComponent(GetType(RibbonTabpage)), RibbonTabpage)
               tab.Text = tab.Name.ToUpper
               currentRibbon.Controls.Add(tab)
               RaiseComponentChanged(property_desc, Nothing, Nothing)
            Finally
               transaction.Commit()
            End Try
         End Using
      End If
   End Sub

   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
         Dim selectionService As ISelectionService = DirectCast(GetService(GetType(ISelectionService)), ISelectionService)
         If selectionService IsNot Nothing Then
            RemoveHandler selectionService.SelectionChanged, AddressOf OnSelectionChanged
         End If

         Dim changeService As IComponentChangeService = DirectCast(GetService(GetType(IComponentChangeService)), IComponentChangeService)
         If changeService IsNot Nothing Then
            RemoveHandler changeService.ComponentChanged, AddressOf OnComponentChanged
         End If

         Dim currentRibbon As Ribbon = Me.Ribbon
         If currentRibbon IsNot Nothing Then
            RemoveHandler currentRibbon.SelectedIndexChanged, AddressOf OnSelectedIndexChanged
         End If
      End If

      MyBase.Dispose(disposing)
   End Sub

   ''' <summary>
   ''' Toolbox items dropped on the ribbon are handed to the designer of the selected tab, so the
   ''' new component is created on that tab page; Nothing is returned because the tab designer
   ''' creates the components.
   ''' </summary>
   Protected Overrides Function CreateToolCore(ByVal tool As System.Drawing.Design.ToolboxItem, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal hasLocation As Boolean, ByVal hasSize As Boolean) As IComponent()
      Dim currentRibbon As Ribbon = Me.Ribbon

      ' Without a selected tab there is nowhere to put the new control, so an ArgumentException is
      ' thrown.
      If currentRibbon.SelectedTab Is Nothing Then
         Throw New ArgumentException(String.Format("No se pudo crear el control '{0}', no hay ningun tab seleccionado.", tool.DisplayName))
      End If

      Dim designer As IDesignerHost = DirectCast(GetService(GetType(IDesignerHost)), IDesignerHost)
      If designer IsNot Nothing Then
         Dim tab_designer As ParentControlDesigner = DirectCast(designer.GetDesigner(currentRibbon.SelectedTab), ParentControlDesigner)
         InvokeCreateTool(tab_designer, tool)
      End If
      Return Nothing
   End Function

   ''' <summary>
   ''' Destroys the selected tab page through the designer host inside a transaction; it does
   ''' nothing when there is no ribbon or no tab.
   ''' </summary>
   Protected Overridable Sub RemoveSelectedTab()
      Dim currentRibbon As Ribbon = Me.Ribbon
      If currentRibbon Is Nothing OrElse currentRibbon.TabPagesCount = 0 Then
         Return
      End If

      Dim designer As IDesignerHost = DirectCast(GetService(GetType(IDesignerHost)), IDesignerHost)
      If designer IsNot Nothing Then
         Using transaction As DesignerTransaction = designer.CreateTransaction(String.Format("Remove RibbonTabPage from '{0}'", currentRibbon.Name))
            Try
               Dim property_desc As MemberDescriptor = TypeDescriptor.GetProperties(currentRibbon)("Controls")
               RaiseComponentChanging(property_desc)

               If Not IsNothing(currentRibbon.SelectedTab) Then
                  designer.DestroyComponent(currentRibbon.SelectedTab)
               End If
               RaiseComponentChanged(property_desc, Nothing, Nothing)
               transaction.Commit()
            Catch exc As Exception
               transaction.Cancel()
               Throw exc
            End Try
         End Using
      End If
   End Sub

   ''' <summary>
   ''' When the user selects a control that lives inside one of this ribbon's tab pages, that page
   ''' is made the ribbon's selected tab. Only the first matching component switches the tab.
   ''' </summary>
   Private Sub OnSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
      Dim selectionService As ISelectionService = DirectCast(GetService(GetType(ISelectionService)), ISelectionService)
      If selectionService IsNot Nothing Then
         Dim currentRibbon As Ribbon = Me.Ribbon
         ' The selection is copied first because SetSelectedComponents below changes the selection
         ' the service reports.
         Dim selectedObjects As New System.Collections.ArrayList(selectionService.GetSelectedComponents())
         For Each selectedObject As Object In selectedObjects
            Dim _componentOwner As RibbonTabpage = GetComponentOwner(selectedObject)
            ' Ownership is checked by comparing the tab's parent name with this ribbon's name, so
            ' components inside another ribbon on the same form are ignored.
            If _componentOwner IsNot Nothing AndAlso _componentOwner.Parent.Name = currentRibbon.Name Then
               currentRibbon.ChangeSelectedIndex(currentRibbon.TabPages.IndexOf(_componentOwner))
               ' ChangeSelectedIndex raises SelectedIndexChanged, and that handler selects the
               ' tab page itself. Selecting the original objects again afterwards keeps the
               ' clicked components selected rather than their tab page.
               selectionService.SetSelectedComponents(selectedObjects)
               Exit For
            End If
         Next
      End If
   End Sub

   ''' <summary>
   ''' Any component change re-evaluates the remove verb: enabled with at least one tab, disabled
   ''' with none.
   ''' </summary>
   Private Sub OnComponentChanged(ByVal sender As Object, ByVal e As System.ComponentModel.Design.ComponentChangedEventArgs)
      If _removeVerb IsNot Nothing Then
         If Me.Ribbon.TabPagesCount > 0 Then
            _removeVerb.Enabled = True
         Else
            _removeVerb.Enabled = False
         End If
      End If
   End Sub

   ''' <summary>
   ''' Whenever the ribbon switches tabs, the newly selected tab page becomes the designer's
   ''' selected component; oldIndex and newIndex are not used.
   ''' </summary>
   Private Sub OnSelectedIndexChanged(ByVal sender As Object, ByVal oldIndex As Integer, ByVal newIndex As Integer)
      Dim selectionService As ISelectionService = DirectCast(GetService(GetType(ISelectionService)), ISelectionService)
      If selectionService IsNot Nothing AndAlso Me.Ribbon.SelectedTab IsNot Nothing Then
         selectionService.SetSelectedComponents(New Object() {Me.Ribbon.SelectedTab})
      End If
   End Sub

   ''' <summary>
   ''' Walks up the Parent chain from a control until a RibbonTabpage or the top is reached. A
   ''' button inside a panel on a tab page resolves button, then panel, then tab page; a tab page
   ''' returns itself, and non-controls or controls outside any tab page give Nothing.
   ''' </summary>
   Private Function GetComponentOwner(ByVal component As Object) As RibbonTabpage
      If TypeOf component Is Control Then
         Dim curControl As Control = Nothing
         curControl = DirectCast(component, Control)
         Do While Not curControl Is Nothing AndAlso Not (TypeOf curControl Is RibbonTabpage)
            curControl = curControl.Parent
         Loop
         If TypeOf curControl Is RibbonTabpage Then
            Return DirectCast(curControl, RibbonTabpage)
         Else
            Return Nothing
         End If
      Else
         Return Nothing
      End If
   End Function

   Private Sub AddVerbHandler(ByVal sender As Object, ByVal e As EventArgs)
      AddRibbonTabPage()
   End Sub

   Private Sub RemoveVerbHandler(ByVal sender As Object, ByVal e As EventArgs)
      RemoveSelectedTab()
   End Sub

End Class

''' <summary>
''' Designer for RibbonPanel: locked bounds, and a newly created or dragged panel must belong to a
''' RibbonTabpage.
''' </summary>
Public Class RibbonPanelDesigner
   Inherits ParentControlDesigner

   Public Sub New()
   End Sub

   Protected ReadOnly Property Panel() As RibbonPanel
      Get
         Return DirectCast(Me.Control, RibbonPanel)
      End Get
   End Property

   Public Overrides ReadOnly Property SelectionRules() As System.Windows.Forms.Design.SelectionRules
      Get
         Return System.Windows.Forms.Design.SelectionRules.Locked
      End Get
   End Property

   ''' <summary>
   ''' A panel created outside a RibbonTabpage is rejected with an ArgumentException once base
   ''' initialisation has run.
   ''' </summary>
   Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
      MyBase.InitializeNewComponent(defaultValues)
      Dim tabpage As RibbonTabpage = TryCast(Me.Control.Parent, RibbonTabpage)
      If IsNothing(tabpage) Then
         Throw New ArgumentException("Este control solo puede ser hospedado por un control RibbonTabPage")
      End If
   End Sub

   ''' <summary>
   ''' Panels may be dragged only into a control whose component is a RibbonTabpage; any other
   ''' parent, or none, is refused.
   ''' </summary>
   Public Overrides Function CanBeParentedTo(ByVal parentDesigner As System.ComponentModel.Design.IDesigner) As Boolean
      Return (parentDesigner IsNot Nothing AndAlso TypeOf parentDesigner.Component Is RibbonTabpage)
   End Function

End Class
