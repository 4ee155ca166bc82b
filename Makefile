# Builds every part into install/ (the stand-in board library included) and runs the tests under
# Mono, all under Xvfb since the tray's tests need an X display.
NUGET_PACKAGES ?= $(HOME)/.nuget/packages
XUNIT = mono $(NUGET_PACKAGES)/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
TESTS = 001_P2140/tests/bin/Debug/net48/P2140.Tests.dll 002_P2140Mon/tests/bin/Debug/net48/P2140Mon.Tests.dll 003_P2140MonTray/tests/bin/Debug/net48/P2140MonTray.Tests.dll

all:
	mkdir -p install
	gcc -Wall -shared -fPIC -o install/libmpusbapi.so stubs/mpusbapi/mpusbapi.c
	[ -f install/board.txt ] || cp stubs/mpusbapi/board.txt install/
	dotnet build P2140.slnx

test: all
	MONO_IOMAP=all xvfb-run -a $(XUNIT) $(TESTS) -noshadow -parallel none

.PHONY: all test
