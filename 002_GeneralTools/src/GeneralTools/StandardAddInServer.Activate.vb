Imports System.Runtime.InteropServices
Imports Inventor
Namespace GeneralTools
    Partial Public Class StandardAddInServer

        ''' <summary>
        ''' Called by Inventor when the add-in is loaded: creates the buttons and, on the first
        ''' activation, puts them on the tools menus as UserInterfaceEvents_OnResetCommandBars does.
        ''' </summary>
        Public Sub Activate(ByVal addInSiteObject As Inventor.ApplicationAddInSite, ByVal firstTime As Boolean) Implements Inventor.ApplicationAddInServer.Activate
            InventorApplication = addInSiteObject.Application

            ' The class's Guid attribute is the add-in's CLSID, the buttons' client id.
            m_AddInCLSIDString = "{" & CType(Attribute.GetCustomAttribute(GetType(StandardAddInServer), GetType(GuidAttribute)), GuidAttribute).Value & "}"

            m_CheckSpellButton = New CheckSpellButton("Check Spelling", "GeneralTools:CheckSpelling", CommandTypesEnum.kNonShapeEditCmdType, m_AddInCLSIDString, _
                                                      "Checks the spelling of drawing text", "Check Spelling")
            m_PitchHelixButton = New PitchHelixButton("Pitch Helix", "GeneralTools:PitchHelix", CommandTypesEnum.kShapeEditCmdType, m_AddInCLSIDString, _
                                                      "Creates a variable pitch helix", "Pitch Helix")

            m_UserInterfaceEvents = InventorApplication.UserInterfaceManager.UserInterfaceEvents
            AddHandler m_UserInterfaceEvents.OnResetCommandBars, AddressOf UserInterfaceEvents_OnResetCommandBars
            AddHandler m_UserInterfaceEvents.OnResetRibbonInterface, AddressOf UserInterfaceEvents_OnResetRibbonInterface

            If firstTime Then
                m_CheckSpellButton.AddButtonToCommandBar("PartToolsMenu")
                m_CheckSpellButton.AddButtonToCommandBar("DrawingMangerToolsMenu")
                m_PitchHelixButton.AddButtonToCommandBar("PartToolsMenu")
            End If
        End Sub

        ''' <summary>
        ''' Called by Inventor when the add-in is unloaded: lets go of what Activate took.
        ''' </summary>
        Public Sub Deactivate() Implements Inventor.ApplicationAddInServer.Deactivate
            RemoveHandler m_UserInterfaceEvents.OnResetCommandBars, AddressOf UserInterfaceEvents_OnResetCommandBars
            RemoveHandler m_UserInterfaceEvents.OnResetRibbonInterface, AddressOf UserInterfaceEvents_OnResetRibbonInterface
            m_UserInterfaceEvents = Nothing
            m_CheckSpellButton = Nothing
            m_PitchHelixButton = Nothing
            InventorApplication = Nothing
        End Sub

    End Class
End Namespace
