Imports System.Reflection

' 程序集信息:关于窗口(frmAbout)显示的产品名称与版本
<Assembly: AssemblyProduct("POS")>
<Assembly: AssemblyVersion("1.0.0.0")>
