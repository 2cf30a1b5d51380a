Imports System.Runtime.Serialization

''' <summary>
''' A tree node that keeps its Name through binary serialization. The Options tree nodes are
''' stored this way in OptionsForm.resx, because Mono's TreeNode drops the name when it
''' deserializes, and OptionsForm finds its nodes by name.
''' </summary>
<Serializable()> _
Public Class OptionsTreeNode
    Inherits TreeNode

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
        Me.Name = info.GetString("Name")
    End Sub
End Class
