Option Strict Off
Option Explicit On

' 代理类收发的数据集:客户端不读其中的表,按名称各给一个数据集类型
Namespace srvData
    ''' <summary>
    ''' Each class adds no members, so any tables, relations and constraints an instance holds come
    ''' from the XML it is loaded from rather than from this declaration.
    ''' </summary>
    Public Class dsCsb : Inherits DataSet : End Class
    Public Class dsWdxx : Inherits DataSet : End Class
    Public Class dsNews : Inherits DataSet : End Class
    Public Class dsWtfk : Inherits DataSet : End Class
    Public Class dsQxb : Inherits DataSet : End Class
    Public Class dsGzrz : Inherits DataSet : End Class
    Public Class dsLyxx : Inherits DataSet : End Class
    Public Class dsGqxx : Inherits DataSet : End Class
    Public Class dsFwxx : Inherits DataSet : End Class
    Public Class dsZyxz : Inherits DataSet : End Class
    Public Class dsCzjl : Inherits DataSet : End Class
    Public Class dsTxl : Inherits DataSet : End Class
    Public Class dsGpxx : Inherits DataSet : End Class
    Public Class dsRjxx : Inherits DataSet : End Class
End Namespace

Namespace srvDoc
    ''' <summary>
    ''' This is a separate type from srvData.dsWdxx despite the same name; S_DOC's GetWdxx,
    ''' GetWdxxAnyLen and UpdateWdxx use this one, so a srvData.dsWdxx cannot be cast to it.
    ''' </summary>
    Public Class dsWdxx : Inherits DataSet : End Class
    Public Class dsWdlb : Inherits DataSet : End Class
    ''' <summary>
    ''' Likewise distinct from srvData.dsCsb; S_DOC.GetCsb returns this type.
    ''' </summary>
    Public Class dsCsb : Inherits DataSet : End Class
End Namespace

Namespace srvSale
    Public Class dsSpxx : Inherits DataSet : End Class
    Public Class dsCkxx : Inherits DataSet : End Class
    Public Class dsGhsxx : Inherits DataSet : End Class
    Public Class dsKcxx : Inherits DataSet : End Class
    Public Class dsXsd : Inherits DataSet : End Class
    Public Class dsXssp : Inherits DataSet : End Class
    Public Class dsXsSort : Inherits DataSet : End Class
End Namespace
