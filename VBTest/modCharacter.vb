''' <summary>
''' What Form1 shares with frmSkins and frmSpeak: the balloon that buttons 31 and 32 hand on, and the
''' Agent character that Form1 loads in ShowMSAgent.
''' </summary>
Module modCharacter
    Public Bln As BlnDialog7.Balloon
    Public character As AgentObjects.IAgentCtlCharacterEx
End Module
