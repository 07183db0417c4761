#!/bin/sh
# Settings WelvarixFX needs on this machine, kept where Visual Basic keeps a program's settings
# (GetSetting/SaveSetting, Mono's registry): the data server stand-in's address (127.0.0.1), and
# the program's default time zone under the name Mono knows it by (America/Chicago for
# "Central Standard Time").
exec csharp -r:Microsoft.VisualBasic -e '
Microsoft.VisualBasic.Interaction.SaveSetting("WelvarixFX", "Settings", "HistoryServerAddress", "127.0.0.1");
if (Microsoft.VisualBasic.Interaction.GetSetting("WelvarixFX", "Settings", "TimeZone", "") == "")
    Microsoft.VisualBasic.Interaction.SaveSetting("WelvarixFX", "Settings", "TimeZone", "America/Chicago");'
