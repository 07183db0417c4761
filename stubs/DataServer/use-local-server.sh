#!/bin/sh
# Points WelvarixFX's HistoryServerAddress setting at this machine (127.0.0.1), where the data
# server stand-in listens. The program keeps its settings where Visual Basic does (GetSetting).
exec csharp -r:Microsoft.VisualBasic -e 'Microsoft.VisualBasic.Interaction.SaveSetting("WelvarixFX", "Settings", "HistoryServerAddress", "127.0.0.1");'
