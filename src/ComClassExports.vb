Public Module ComClassExports

  ''' <summary>
  ''' The three GUIDs are the class, interface and event IDs that COM clients bind to. Keep them
  ''' fixed once the class is registered.
  ''' </summary>
  <ComClass("217D9528-EE99-490a-8833-82FC0082A500", "9BF52B1C-6E33-455d-A921-A714471D1FBE", "90349397-AD98-4157-96B5-F4BB8CC784D6")> _
  Public NotInheritable Class PrimaryComServer
    Inherits ComServerBase

    ''' <summary>
    '''  Initializes a new instance of the PrimaryComServer class.
    ''' </summary>
    ''' <remarks>A creatable COM class must have a public constructor without parameters.</remarks>
    Public Sub New()
      MyBase.New()
    End Sub

  End Class

  ''' <summary>
  ''' These GUIDs must differ from PrimaryComServer's, or the two registrations collide.
  ''' </summary>
  <ComClass("A94507F2-B561-49d9-BAB7-233F4FDE4D10", "E01E0E1D-911A-433a-A5F0-6EFA83B734FA", "63B23643-8B14-4809-8FB5-7376A5D6CFAA")> _
  Public NotInheritable Class SecondaryComServer
    Inherits ComAutomationBase

    ''' <summary>
    '''  Initializes a new instance of the SecondaryComServer class.
    ''' </summary>
    ''' <remarks>A creatable COM class must have a public constructor without parameters.</remarks>
    Public Sub New()
      MyBase.New()
    End Sub

  End Class

End Module
