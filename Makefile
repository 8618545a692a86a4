# Builds both parts, the RecMonitor example, the tests and the recorder stand-in from stubs/.
APP = TestRecording/bin/Debug/net48
TESTS = tests/bin/Debug/net48

build:
	dotnet build tests/Tests.vbproj
	dotnet build Example/Example.vbproj
	for dir in $(APP) $(TESTS); do gcc -shared -fPIC -O2 -Wall -o $$dir/libStelaRecorder.DLL.so stubs/StelaRecorder.c || exit 1; done

test: build
	xvfb-run -a dotnet test --no-build tests/Tests.vbproj -- xUnit.ShadowCopy=false

run: build
	cd $(APP) && $(if $(DISPLAY),,xvfb-run -a) mono TestRecording.exe

example: build
	mono Example/bin/Debug/net48/Example.exe

.PHONY: build test run example
