#!/bin/sh
# Stands in for Excel's installer: registers the ProgId Excel.Application under HKEY_CLASSES_ROOT
# in Mono's registry, where WelvarixFX looks to tell whether Excel is installed. Needs csharp
# (mono-complete) and write access to Mono's machine registry (root).
exec csharp -e 'var k = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey("Excel.Application"); k.SetValue("", "Microsoft Excel Application"); k.Close();'
