XUNIT = $(or $(NUGET_PACKAGES),$(HOME)/.nuget/packages)/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe

# Builds the library and the tests, and runs the tests under Xvfb.
test:
	dotnet build tests
	xvfb-run -a mono $(XUNIT) tests/bin/Debug/net48/FentaDor.Tests.dll -noshadow
