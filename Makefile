XUNIT = $(or $(NUGET_PACKAGES),$(HOME)/.nuget/packages)/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe

# Builds the library, the example and the tests, and runs the tests under Xvfb.
test:
	dotnet build example
	dotnet build tests
	xvfb-run -a mono $(XUNIT) tests/bin/Debug/net48/FentaDor.Tests.dll -noshadow

# Shows CfgSettings through the example, on a new copy of the seed registry.
start:
	dotnet build example
	root=$$(mktemp -d) && cp -r stubs/advapi32/seed/. $$root && \
	REGISTRY_ROOT=$$root mono example/bin/Debug/net48/FentaDor.Example.exe
