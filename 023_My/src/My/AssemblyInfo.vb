' The tests drive Module1 and the default form instances, which are Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("TemplateEditor.Tests")>
