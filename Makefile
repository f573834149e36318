NUGET_PACKAGES ?= $(HOME)/.nuget/packages
STUBS = LD_LIBRARY_PATH=$(CURDIR)/stubs MONO_IOMAP=all

stubs/libUSBM.so: stubs/board.c
	gcc -shared -fPIC -Wall -o $@ $<
	ln -sf libUSBM.so stubs/libM3069Lcd.so

test: stubs/libUSBM.so
	dotnet build tests/LcdSample01.Tests.vbproj
	$(STUBS) xvfb-run -a mono $(NUGET_PACKAGES)/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe tests/bin/Debug/net48/LcdSample01.Tests.dll

run: stubs/libUSBM.so
	dotnet build src/LcdSample01.vbproj
	$(STUBS) mono src/bin/Debug/net48/LcdSample01.exe

.PHONY: test run
