Imports System.IO
Imports System.Text
Imports DevExpress.XtraBars.Docking
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks

Namespace Common.Classes
''' <summary>
''' Process buttons of a program section shown in docked panels, one per group (buttons without a
''' group go to "Procesos"); a click raises OnProcessButtonClick with the button's info.
''' </summary>
Public Class CLS_ProcessButtons

    Public Event OnProcessButtonClick(e As CLS_ButtonInfo)

    ''' <summary>
    ''' The buttons, their groups, the permissions by code (False hides a button), the images by
    ''' code and the saved layout of the dock manager.
    ''' </summary>
    Public Class ProcessButtonsData
        Public Property Processes As List(Of CLS_ButtonInfo)
        Public Property ProcessGroups As List(Of CLS_ButtonsGroup_Info)
        Public Property ItemPermissions As Hashtable
        Public Property Imagenes As Hashtable
        Public Property LayoutXml As String
    End Class

    ''' <summary>
    ''' The stored buttons of the section and configuration, with the images of their icon files and
    ''' the layout saved for the control; Nothing when no button is stored.
    ''' </summary>
    Public Function LoadProcessButtonsData(ProgramName As CLS_ButtonInfo.eProgramName, SectionName As CLS_ButtonInfo.eSectionProgramName, IdConfiguracion As Integer,
                                           ItemPermissions As Hashtable, FormName As String, ControlName As String, IntegratorKey As String) As ProcessButtonsData
        Try
            Dim buttons = New CLS_Button().FindBy(New CLS_ButtonInfo With {.ProgramName = ProgramName.ToString(), .ProgramSectionName = SectionName.ToString(), .IdConfiguracion = IdConfiguracion})
            If buttons Is Nothing OrElse buttons.Count = 0 Then Return Nothing
            Dim data As New ProcessButtonsData With {.Processes = buttons, .ItemPermissions = ItemPermissions, .Imagenes = New Hashtable,
                .ProcessGroups = buttons.Where(Function(b) Not String.IsNullOrEmpty(b.GroupName)).Select(Function(b) b.GroupName).Distinct().Select(Function(n) New CLS_ButtonsGroup_Info With {.Name = n}).ToList(),
                .LayoutXml = CLS_ControlsLayouts.GetLayoutXml(FormName, ControlName, IntegratorKey)}
            For Each button In buttons
                If File.Exists(button.IconPath) AndAlso Not data.Imagenes.ContainsKey(button.Code) Then data.Imagenes.Add(button.Code, Image.FromFile(button.IconPath))
            Next
            Return data
        Catch ex As Exception
            Throw New Exception(String.Format("LoadProcessButtonsData: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' One panel per group holding a button for each enabled and permitted process.
    ''' </summary>
    Public Function CreateProcessControls(Processes As List(Of CLS_ButtonInfo), ProcessGroups As List(Of CLS_ButtonsGroup_Info), ItemPermissions As Hashtable, Imagenes As Hashtable) As List(Of DockPanel)
        Try
            Dim panels As New List(Of DockPanel)
            For Each groupName In {""}.Concat(ProcessGroups.Select(Function(g) g.Name))
                Dim group = groupName
                Dim shown = Processes.Where(Function(p) If(p.GroupName, "") = group AndAlso p.Enabled AndAlso
                                                (ItemPermissions Is Nothing OrElse Not ItemPermissions.ContainsKey(p.Code) OrElse CBool(ItemPermissions(p.Code)))).ToList()
                If shown.Count = 0 Then Continue For
                Dim panel As New DockPanel With {.Name = "ProcessPanel" & panels.Count, .Text = If(group = "", "Procesos", group)}
                Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
                For Each process In shown
                    Dim info = process
                    Dim button As New Button With {.Name = info.Code, .Text = info.Prompt, .Tag = info, .AutoSize = True, .TextImageRelation = TextImageRelation.ImageAboveText,
                                                   .Image = If(Imagenes IsNot Nothing AndAlso Imagenes.ContainsKey(info.Code), CType(Imagenes(info.Code), Image), Nothing)}
                    AddHandler button.Click, Sub() RaiseEvent OnProcessButtonClick(info)
                    buttons.Controls.Add(button)
                Next
                panel.ControlContainer.Controls.Add(buttons)
                panels.Add(panel)
            Next
            Return panels
        Catch ex As Exception
            Throw New Exception(String.Format("CreateProcessControls: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Docks the panels on the right of the dock manager's form and restores the saved layout.
    ''' </summary>
    Public Sub AddProcessPanels(DockManager As DockManager, Panels As List(Of DockPanel), LayoutXml As String)
        Try
            For Each panel In Panels
                DockManager.AddPanel(DockingStyle.Right, panel)
            Next
            If Not String.IsNullOrEmpty(LayoutXml) Then
                Using layout As New MemoryStream(Encoding.UTF8.GetBytes(LayoutXml))
                    DockManager.RestoreLayoutFromStream(layout)
                End Using
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("AddProcessPanels: {0}", ex.Message))
        End Try
    End Sub

End Class
End Namespace
