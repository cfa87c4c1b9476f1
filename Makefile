# make test: builds the gateway stand-in, the chart stand-in, the program and the tests, then
# runs the tests. make run: starts the program on the stand-ins with the sample gateway file.
GATEWAY = $(CURDIR)/stubs/gateway/bin
APP = $(CURDIR)/src/bin/Debug/net48
XUNIT = $(HOME)/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
STANDINS = LD_LIBRARY_PATH=$(GATEWAY) MONO_IOMAP=all

test: build
	cd tests/bin/Debug/net48 && RF2410U_DEVICE=$(CURDIR)/tests/bin/gateway.txt $(STANDINS) xvfb-run -a mono $(XUNIT) Tests.dll -noappdomain

build: gateway
	dotnet build tests/Tests.vbproj

run: gateway
	dotnet build src/RF2410UGatherNetApp.vbproj
	cp stubs/gateway/gateway.txt $(APP)/gateway.txt
	cd $(APP) && RF2410U_DEVICE=$(APP)/gateway.txt $(STANDINS) $(if $(DISPLAY),,xvfb-run -a) mono RF2410UGatherNetApp.exe

gateway:
	mkdir -p $(GATEWAY)
	gcc -std=c99 -O2 -Wall -fPIC -shared -o $(GATEWAY)/libkernel32.so stubs/gateway/gateway.c -lpthread
	for lib in hid setupapi; do gcc -shared -fPIC -o $(GATEWAY)/lib$$lib.so -x c /dev/null -x none -Wl,--no-as-needed -L $(GATEWAY) -lkernel32 -Wl,-rpath,'$$ORIGIN'; done
