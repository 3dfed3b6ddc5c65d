' Version of the AutoMod run program stand-in (see AutoModRun.vb): AutoStat needs 12.5.0.1 or later.
<Assembly: System.Reflection.AssemblyVersion("12.5.0.1")>
<Assembly: System.Reflection.AssemblyFileVersion("12.5.0.1")>
<Assembly: System.Reflection.AssemblyInformationalVersion("12.5.0.1")>
