' Design-time support for RibbonTabpage that adds two designer verbs, one that creates a new
' RibbonPanel on the tab page and one that destroys all of its panels. Each action runs inside a
' DesignerTransaction and brackets its change with RaiseComponentChanging and
' RaiseComponentChanged on the Controls property, so the designer host records it as one change. A
' ComponentChanged subscription made in Initialize and removed in Dispose keeps the remove verb
' enabled only while PanelCount is above zero.
Imports System.Windows.Forms.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design
Public Class RibbonTabPageDesigner
    Inherits ParentControlDesigner
    Private _addVerb As DesignerVerb
    Private _removeVerb As DesignerVerb
    Private _verbs As DesignerVerbCollection

    Protected ReadOnly Property RibbonTabPage() As RibbonTabpage
        Get
            Return CType(Control, RibbonTabpage)
        End Get
    End Property
    ''' <summary>
    ''' The verb collection is built once on first access; the remove verb's enabled state is
    ''' refreshed on every read and again in OnComponentChanged.
    ''' </summary>
    Public Overrides ReadOnly Property Verbs() As DesignerVerbCollection
        Get
            If IsNothing(_verbs) Then
                _verbs = New DesignerVerbCollection
                _addVerb = New DesignerVerb("Añadir RibbonPanel", AddressOf AddVerbHandler)
                _addVerb.Description = "Añade un nuevo RibbonPanel al RibbonTabPage seleccionado."
                _removeVerb = New DesignerVerb("Eliminar Todos los RibbonPanel", AddressOf RemoveVerbHandler)
                _removeVerb.Enabled = False
                _removeVerb.Description = "Elimina Todos los RibbonPanel del RibbonTabPage seleccionado."
                _verbs.Add(_addVerb)
                _verbs.Add(_removeVerb)

            End If
            If Not _removeVerb Is Nothing And Not RibbonTabPage Is Nothing Then
                ' PanelCount 0 greys the verb out, and any positive count enables it.
                If RibbonTabPage.PanelCount > 0 Then
                    _removeVerb.Enabled = True
                Else
                    _removeVerb.Enabled = False
                End If
            End If
            Return _verbs
        End Get
    End Property

    Public Overrides Sub InitializeNewComponent(ByVal defaultValues As System.Collections.IDictionary)
        MyBase.InitializeNewComponent(defaultValues)
    End Sub

    Public Overrides Sub Initialize(ByVal component As System.ComponentModel.IComponent)
        MyBase.Initialize(component)
        Dim cm As IComponentChangeService = CType(GetService(GetType(IComponentChangeService)), IComponentChangeService)
        If Not cm Is Nothing Then
            ' Unsubscribed in Dispose, so the service stops calling this designer once it is
            ' disposed.
            AddHandler cm.ComponentChanged, AddressOf OnComponentChanged
        End If
    End Sub


    Protected Overridable Sub AddRibbonPanel()
        Dim ribbonTab As RibbonTabpage = RibbonTabPage
        Dim designerHost As IDesignerHost = CType(Component.Site.GetService(GetType(IDesignerHost)), IDesignerHost)
        If Not designerHost Is Nothing Then
            Dim propRibbonTab As MemberDescriptor = TypeDescriptor.GetProperties(GetType(RibbonTabpage))("Controls")
            Using trans As DesignerTransaction = designerHost.CreateTransaction(String.Format("Añadir RibbonPanel a '{0}'", ribbonTab.Name))
                Try
                    Try
                        ' A CheckoutException means the change was refused, so the transaction is
                        ' cancelled and no panel is created.
                        RaiseComponentChanging(propRibbonTab)
                    Catch ex As CheckoutException
                        trans.Cancel()
                        Return
                    End Try
                    ' CreateComponent sites the panel in the design host and gives it a name,
                    ' which also becomes its visible Text.
                    Dim newRibbonPanel As RibbonPanel = CType(designerHost.CreateComponent(GetType(RibbonPanel)), RibbonPanel)
                    newRibbonPanel.Text = newRibbonPanel.Name
                    ribbonTab.Controls.Add(newRibbonPanel)
                    RaiseComponentChanged(propRibbonTab, Nothing, Nothing)
                Finally
                    trans.Commit()
                End Try
            End Using
        End If
    End Sub

    Protected Overridable Sub RemoveAllRibbonPanel()
        Dim ribbonTab As RibbonTabpage = RibbonTabPage
        Dim designerHost As IDesignerHost = CType(Component.Site.GetService(GetType(IDesignerHost)), IDesignerHost)
        If Not designerHost Is Nothing Then
            Dim parentProp As MemberDescriptor = TypeDescriptor.GetProperties(ribbonTab)("Controls")
            Using trans As DesignerTransaction = designerHost.CreateTransaction(String.Format("Elimnar Todos los RibbonPanel de '{0}'", ribbonTab.Name))
                Try
                    Try
                        RaiseComponentChanging(parentProp)
                    Catch ex As CheckoutException
                        trans.Cancel()
                        Return
                    End Try
                    ' The upper bound is read once when the loop starts, and each pass destroys
                    ' the panel at index 0 of RibbonPanels.
                    For i As Integer = 0 To RibbonTabPage.PanelCount - 1
                        designerHost.DestroyComponent(ribbonTab.RibbonPanels(0))
                    Next
                    ' Reported after all panels are destroyed, so listeners such as
                    ' OnComponentChanged see the emptied collection.
                    RaiseComponentChanged(parentProp, Nothing, Nothing)
                Finally
                    trans.Commit()
                End Try
            End Using
        End If
    End Sub
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            Dim cm As IComponentChangeService = CType(GetService(GetType(IComponentChangeService)), IComponentChangeService)
            If Not cm Is Nothing Then
                RemoveHandler cm.ComponentChanged, AddressOf OnComponentChanged
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Fires for any component change on the design surface, not just this tab page, and only
    ''' recomputes whether the remove verb is enabled.
    ''' </summary>
    Private Sub OnComponentChanged(ByVal sender As Object, ByVal e As ComponentChangedEventArgs)
        If Not _removeVerb Is Nothing And Not RibbonTabPage Is Nothing Then
            If RibbonTabPage.PanelCount > 0 Then
                _removeVerb.Enabled = True
            Else
                _removeVerb.Enabled = False
            End If
        End If
    End Sub
    Private Sub AddVerbHandler(ByVal sender As Object, ByVal e As EventArgs)
        AddRibbonPanel()
    End Sub
    Private Sub RemoveVerbHandler(ByVal sender As Object, ByVal e As EventArgs)
        RemoveAllRibbonPanel()
    End Sub
End Class
