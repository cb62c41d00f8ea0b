' The tests (tests/ReturnFileTests.vb) reach the module and the forms' controls.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Tests")>
