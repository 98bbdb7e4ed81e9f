' Stand-in for Telerik UI for WinForms and Telerik Reporting, which no package registry serves.
<Assembly: Reflection.AssemblyTitle("Telerik stand-in")>
