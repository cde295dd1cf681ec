' The tests call the library's Friend tick calculation directly.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("IxviLin.DataVisualisation.Graph.Tests")>
