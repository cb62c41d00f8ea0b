' The tests (tests/EmployerTests.vb) reach ModWg and the forms' controls.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Tests")>
