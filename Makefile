# The samples' one build: the native stand-ins (stubs/), then every project of GALLETEC.slnx.
#   make test   builds everything, then runs all tests on that build (forms open under a virtual X
#               display, which must not reset when its last client leaves: test processes connect
#               one after another)
#   make build  builds everything

build: stubs
	dotnet build GALLETEC.slnx

test: build
	xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" dotnet test GALLETEC.slnx --no-build

stubs:
	$(MAKE) -C stubs

.PHONY: build test stubs
