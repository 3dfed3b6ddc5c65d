/* C functions of the converted model, compiled with its main system.
   The records that the logic keeps in lists (routes, task resources, claimed resources) with
   their constructors and readers, and access to load attributes by address and by name.
   Three calls go to the simulation engine that compiles the model; they are declared below. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

/* the engine: address of a load's attribute by name, a copy of a load sent to a process,
   and the utilization of a resource */
extern void *EngineLoadAttribute(void *load, const char *name, void *process);
extern void *EngineCloneLoad(void *load, int quantity, void *process, void *loadType);
extern double EngineResourceUtilization(void *resource);

/* routing in and out: S8TheType,S8ObjectType,ObjectID,Percent,Requnits,ScratchValue */
struct Route {
	int S8TheType;
	int S8ObjectType;
	int ObjectID;
	double Percent;
	int Requnits;
	int ScratchValue;
};

/* Resource,ReleaseAs,MinNumber,MaxNumber,TimeSaving,PurposeCode,HoldOrReleaseCode */
struct TaskResource {
	int Resource;
	int ReleaseAs;
	int MinNumber;
	int MaxNumber;
	int TimeSaving;
	int PurposeCode;
	int HoldOrReleaseCode;
};

/* resource index and quantity */
struct ResourceClaimed {
	int Resource;
	int Quantity;
};

struct Route *AddRoute(int theType, int objectType, int objectID, double percent, int requnits, int scratchValue)
{
	struct Route *route = (struct Route *)calloc(1, sizeof(struct Route));
	route->S8TheType = theType;
	route->S8ObjectType = objectType;
	route->ObjectID = objectID;
	route->Percent = percent;
	route->Requnits = requnits;
	route->ScratchValue = scratchValue;
	return route;
}

struct Route *RemoveRoute(struct Route *route)
{
	free(route);
	return NULL;
}

char *PrintRoute(struct Route *route)
{
	static char text[128];
	if (route == NULL) return "null";
	sprintf(text, "route to %d (%.1f%%, %d units)", route->ObjectID, route->Percent, route->Requnits);
	return text;
}

int GetRouteS8TheType(struct Route *route) { return route->S8TheType; }
int GetRouteS8ObjectType(struct Route *route) { return route->S8ObjectType; }
int GetRouteObjectID(struct Route *route) { return route->ObjectID; }
double GetRoutePercent(struct Route *route) { return route->Percent; }
int GetRouteRequnits(struct Route *route) { return route->Requnits; }
int GetRouteScratchValue(struct Route *route) { return route->ScratchValue; }
int SetRouteScratchValue(struct Route *route, int value) { route->ScratchValue = value; return value; }

struct TaskResource *AddTaskResource(int resource, int releaseAs, int minNumber, int maxNumber, int timeSaving, int purposeCode, int holdOrReleaseCode)
{
	struct TaskResource *task = (struct TaskResource *)calloc(1, sizeof(struct TaskResource));
	task->Resource = resource;
	task->ReleaseAs = releaseAs;
	task->MinNumber = minNumber;
	task->MaxNumber = maxNumber;
	task->TimeSaving = timeSaving;
	task->PurposeCode = purposeCode;
	task->HoldOrReleaseCode = holdOrReleaseCode;
	return task;
}

struct TaskResource *RemoveTaskResource(struct TaskResource *task)
{
	free(task);
	return NULL;
}

char *PrintTaskResource(struct TaskResource *task)
{
	static char text[128];
	if (task == NULL) return "null";
	sprintf(text, "resource %d (%d to %d)", task->Resource, task->MinNumber, task->MaxNumber);
	return text;
}

int GetTaskResourceResourceID(struct TaskResource *task) { return task->Resource; }
int GetTaskResourceReleaseAs(struct TaskResource *task) { return task->ReleaseAs; }
int GetTaskResourceMinNumber(struct TaskResource *task) { return task->MinNumber; }
int GetTaskResourceMaxNumber(struct TaskResource *task) { return task->MaxNumber; }
int GetTaskResourceTimeSaving(struct TaskResource *task) { return task->TimeSaving; }
int GetTaskResourcePurposeCode(struct TaskResource *task) { return task->PurposeCode; }
int GetTaskResourceHoldOrReleaseCode(struct TaskResource *task) { return task->HoldOrReleaseCode; }

struct ResourceClaimed *AddResourceClaimed(int resource, int quantity)
{
	struct ResourceClaimed *claimed = (struct ResourceClaimed *)calloc(1, sizeof(struct ResourceClaimed));
	claimed->Resource = resource;
	claimed->Quantity = quantity;
	return claimed;
}

struct ResourceClaimed *RemoveResourceClaimed(struct ResourceClaimed *claimed)
{
	free(claimed);
	return NULL;
}

char *PrintResourceClaimed(struct ResourceClaimed *claimed)
{
	static char text[64];
	if (claimed == NULL) return "null";
	sprintf(text, "resource %d x %d", claimed->Resource, claimed->Quantity);
	return text;
}

int GetResourceClaimedResourceID(struct ResourceClaimed *claimed) { return claimed->Resource; }
int GetResourceClaimedQuantity(struct ResourceClaimed *claimed) { return claimed->Quantity; }

/* attributes: an Integer attribute may hold the address of another attribute of the load
   (AiRoute, AiCo), which GetIntValue and GetRealValue read */
int SetAttrib2OtherAttribAddress(void *load, char *attributeName, char *holdAttribAddressName, void *process)
{
	void *address = EngineLoadAttribute(load, attributeName, process);
	int *hold = (int *)EngineLoadAttribute(load, holdAttribAddressName, process);
	if (address == NULL || hold == NULL) return 0;
	*hold = (int)(size_t)address;
	return 1;
}

int SetIntAttrib(void *load, char *attributeName, void *process, int value)
{
	int *attribute = (int *)EngineLoadAttribute(load, attributeName, process);
	if (attribute == NULL) return 0;
	*attribute = value;
	return 1;
}

int GetIntAttrib(void *load, char *attributeName, void *process)
{
	int *attribute = (int *)EngineLoadAttribute(load, attributeName, process);
	return attribute == NULL ? 0 : *attribute;
}

double GetRealAttrib(void *load, char *attributeName, void *process)
{
	double *attribute = (double *)EngineLoadAttribute(load, attributeName, process);
	return attribute == NULL ? 0 : *attribute;
}

int GetIntValue(int address)
{
	return address == 0 ? 0 : *(int *)(size_t)address;
}

double GetRealValue(int address)
{
	return address == 0 ? 0 : *(double *)(size_t)address;
}

double GetUtilR(void *resource)
{
	return EngineResourceUtilization(resource);
}

void *Xclone(void *load, int quantity, void *process, void *loadType)
{
	return EngineCloneLoad(load, quantity, process, loadType);
}
