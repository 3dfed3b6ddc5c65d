/* C functions of the converted model, compiled with its main system: the records that its lists
   hold (routes, task resources, claimed resources) and the functions it declares. */
#include <stddef.h>

struct Route;
struct TaskResource;
struct ResourceClaimed;

struct Route *AddRoute(int theType, int objectType, int objectID, double percent, int requnits, int scratchValue) { return NULL; }
struct Route *RemoveRoute(struct Route *route) { return NULL; }
char *PrintRoute(struct Route *route) { return "route"; }
int GetRouteS8TheType(struct Route *route) { return 0; }
int GetRouteS8ObjectType(struct Route *route) { return 0; }
int GetRouteObjectID(struct Route *route) { return 0; }
double GetRoutePercent(struct Route *route) { return 0; }
int GetRouteRequnits(struct Route *route) { return 0; }
int GetRouteScratchValue(struct Route *route) { return 0; }
int SetRouteScratchValue(struct Route *route, int value) { return value; }

struct TaskResource *AddTaskResource(int resource, int releaseAs, int minNumber, int maxNumber, int timeSaving, int purposeCode, int holdOrReleaseCode) { return NULL; }
struct TaskResource *RemoveTaskResource(struct TaskResource *task) { return NULL; }
char *PrintTaskResource(struct TaskResource *task) { return "task resource"; }
int GetTaskResourceResourceID(struct TaskResource *task) { return 0; }
int GetTaskResourceReleaseAs(struct TaskResource *task) { return 0; }
int GetTaskResourceMinNumber(struct TaskResource *task) { return 0; }
int GetTaskResourceMaxNumber(struct TaskResource *task) { return 0; }
int GetTaskResourceTimeSaving(struct TaskResource *task) { return 0; }
int GetTaskResourcePurposeCode(struct TaskResource *task) { return 0; }
int GetTaskResourceHoldOrReleaseCode(struct TaskResource *task) { return 0; }

struct ResourceClaimed *AddResourceClaimed(int resource, int quantity) { return NULL; }
struct ResourceClaimed *RemoveResourceClaimed(struct ResourceClaimed *claimed) { return NULL; }
char *PrintResourceClaimed(struct ResourceClaimed *claimed) { return "resource claimed"; }
int GetResourceClaimedResourceID(struct ResourceClaimed *claimed) { return 0; }
int GetResourceClaimedQuantity(struct ResourceClaimed *claimed) { return 0; }

int SetAttrib2OtherAttribAddress(void *load, char *attributeName, char *holdAttribAddressName, void *process) { return 0; }
int SetIntAttrib(void *load, char *attributeName, void *process, int value) { return 0; }
int GetIntAttrib(void *load, char *attributeName, void *process) { return 0; }
double GetRealAttrib(void *load, char *attributeName, void *process) { return 0; }
int GetIntValue(int address) { return 0; }
double GetRealValue(int address) { return 0; }
double GetUtilR(void *resource) { return 0; }
void *Xclone(void *load, int quantity, void *process, void *loadType) { return NULL; }
